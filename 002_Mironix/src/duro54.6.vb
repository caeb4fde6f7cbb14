' Builds a report for one chosen payroll concept for one company. It first copies the payroll
' records that fall inside the chosen date range and pass the department or group filter into the
' scratch file NOMAS. It then walks that file employee by employee, summing the concept into
' per-employee subtotals and grand totals and writing lines to List1. Control moves only by GoTo,
' and several labels act as subroutines that return through the flag variables returnPoint,
' totalReturn, headerReturn and continuation. A marker file stops two runs from overlapping and is
' deleted on every exit that reaches label 16000. Values that are not locals, such as R, s, ANT,
' LAVE and the T, D, TT and DD sums, keep their contents between calls, so a run stopped at the
' line limit can pick up where it left off.
Partial Class duro54
    Inherits System.Windows.Forms.Form

    Private Sub imprimir1()
        Dim column4 As String, leaveDateText As String, hireDate As String
        Dim restDays As Object, absenceMode1 As Object, absenceMode As Object
        Dim totalT17 As Double, printedCount As Double, continuation As Double
        Dim column1 As String
        Dim hoursPerDay As Double, daysTotal As Double, daysSubtotal As Double, absenceTotal As Double
        Dim numberText As String
        Dim adjustedAbsences As Double
        Dim valueText As String, employeeName As String
        Dim notFound As Double
        Dim employeeKey As String
        Dim totalReturn As Double
        Dim deptPayType As String, departmentName As String
        Dim matchCount As Double, monthShift As Double, recordNumber As Double
        Dim departmentPrefix As String, departmentFilter As String, groupCode As String, payrollDate As String, companyCode As String, timeFormat As String
        Dim hexValue As Double, groupMode As Double, fontSetting8 As Double, fontSetting7 As Double
        Dim fontSetting6 As Single, fontSetting5 As Single
        Dim fontSetting4 As Double, fontSetting3 As Double, fontSetting2 As Double, fontSetting1 As Double
        Dim lineSetting8 As Double, lineSetting7 As Double, lineSetting6 As Double, maxLines As Double, lineSetting4 As Double, lineSetting3 As Double, lineSetting2 As Double, lineSetting1 As Double, lineSetting9 As Double, marginWidth As Double, lineSetting11 As Double
        Dim lettersText As String
        Dim reportMode As Double, fieldLength As Double, fieldStart As Double
        Dim conceptName As String, conceptCode As String
        Dim dateError As Double
        Dim extraValue As String, extraValue2 As String
        Dim extraTotal As Double
        Dim amount47 As String
        Dim netDaysSubtotal As Double, netDaysTotal As Double
        Dim headerDone As Single
        Dim totNovit As String, subNovit As String, amount07 As String, netDaysText As String
        Dim netDays As Double, workedDays As Double
        Dim periodKey As String, startDateKey As String
        Dim daySpan As Object, periodDays As Object
        Dim periodDateFull As String
        Dim startDays As Object
        Dim dateArg As String, startDateFull As String, century2 As String, entryDate As String
        Dim restDayAdjust As Object
        Dim minutesPart As Double, hoursPart As Double
        Dim foundKey2 As String, foundKey As String
        Dim payType As Double
        Dim totTriple As String, totDouble As String, totNormal As String
        Dim totDD1 As String, totDD2 As String, totDD3 As String, totDD4 As String
        Dim totTT1 As String, totTT2 As String, totTT3 As String, totTT4 As String, totTT5 As String, totTT6 As String, totTT7 As String, totTT8 As String, totTT9 As String, totTT10 As String
        Dim totTT11 As String, totTT12 As String, totTT13 As String, totTT14 As String, totTT15 As String, totTT16 As String, totTT17 As String, totTT18 As String, totTT19 As String, totTT20 As String
        Dim totTT21 As String, totTT22 As String, totTT23 As String, totTT24 As String, totTT25 As String, totTT26 As String, totTT27 As String, totTT28 As String, totTT29 As String, totTT30 As String
        Dim totTT31 As String, totTT32 As String, totTT33 As String, totTT34 As String, totTT35 As String, totTT36 As String, totTT37 As String, totTT38 As String, totTT39 As String, totTT40 As String
        Dim totTT41 As String, totTT42 As String, totTT43 As String, totTT44 As String, totTT45 As String, totTT46 As String, totTT47 As String, totTT48 As String, totTT49 As String
        Dim subTriple As String, subDouble As String, subNormal As String
        Dim subD1 As String, subD2 As String, subD3 As String, subD4 As String
        Dim subT1 As String, subT2 As String, subT3 As String, subT4 As String, subT5 As String, subT6 As String, subT7 As String, subT8 As String, subT9 As String, subT10 As String
        Dim subT11 As String, subT12 As String, subT13 As String, subT14 As String, subT15 As String, subT16 As String, subT17 As String, subT18 As String, subT19 As String, subT20 As String
        Dim subT21 As String, subT22 As String, subT23 As String, subT24 As String, subT25 As String, subT26 As String, subT27 As String, subT28 As String, subT29 As String, subT30 As String
        Dim subT31 As String, subT32 As String, subT33 As String, subT34 As String, subT35 As String, subT36 As String, subT37 As String, subT38 As String, subT39 As String, subT40 As String
        Dim subT41 As String, subT42 As String, subT43 As String, subT44 As String, subT45 As String, subT46 As String, subT47 As String, subT48 As String, subT49 As String
        Dim lastName As String, column0 As String, column3 As String, column2 As String
        Dim tripleHoursText As String, doubleHoursText As String, normalHoursText As String, hoursText As String
        Dim amount46 As String, amount45 As String, amount44 As String, amount43 As String, amount42 As String, amount41 As String, amount40 As String, amount39 As String, amount38 As String, amount37 As String
        Dim amount36 As String, amount35 As String, amount34 As String, amount33 As String, amount32 As String, amount46Raw As String, amount32Raw As String, amount31 As String, amount30 As String, amount29 As String
        Dim amount28 As String, amount27 As String, amount26 As String, amount25 As String, amount24 As String, amount23 As String
        Dim extraDays As Double
        Dim dailyWage As String, amount22 As String, amount21 As String, amount20 As String, amount19 As String, amount17 As String, amount16 As String, amount15 As String
        Dim amount14 As String, amount13 As String, amount12 As String, amount11 As String, amount10 As String, amount09 As String
        Dim widthArg As Double, numberArg As Double
        Dim lookupDept As String
        Dim absenceDays As Double
        Dim amount06 As String, amount05 As String, amount04 As String, amount03 As String, amount02 As String, amount01 As String
        Dim periodDate As String, startDateRaw As String, shiftCode As String, deptCode As String
        Dim searchKey As String
        Dim headerReturn As Double, printMode As Double, pageLine As Double, pageNumber As Double
        Dim hourFormat As String, space3 As String, space1 As String, space2 As String
        Dim pageFlag As Double
        Dim monthDays As String
        Dim codeIndex As Double
        Dim monthText As String
        Dim dayValue As Double
        Dim recordDate As String, employeeDeptKey As String, amountFormat2 As String, amountFormat As String
        Dim matchStart As Double, outputStart As Double, sourceIndex As Double
        Dim payrollFileName As String, century As String, endDateFull As String, endDate As String, dateField As String, startDate As String
        Dim departmentMissing As Double, lineCounter As Double, resetValue As Double, returnPoint As Double, departmentIndex As Double
        Dim reportType As String, accountText As String, companyId3 As String, companyId2 As String, companyId1 As String, companyName As String
        Dim departmentCount As Double
        Dim perception6 As String, perception5 As String, perception4 As String, perception3 As String, perception2 As String, perception1 As String
        Dim deduction6 As String, deduction5 As String, deduction4 As String, deduction3 As String, deduction2 As String, deduction1 As String
        Dim marginText As String, concept As String
        Dim indexValue As Double
        Dim dateText As String, extraTotalText As String
        Dim amount53 As String, amount52 As String, amount51 As String, amount50 As String, amount49 As String, amount48 As String
        Dim nameText As String
        Dim charIndex As Double
        Dim searchStep As Double
        Dim employeeRecord As String, payrollRecord As String, departmentRecord As String, sourceRecord As String
        Dim perceptionRecord As String, deductionRecord As String, companyRecord As String

        ' The company code read here is appended to almost every data file name below, so each
        ' file this routine opens, writes or deletes belongs to one company.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, companyCode)
        FileClose(1)
        ' Until the duro541 marker exists, a runtime error shows the "another user" message and
        ' leaves through 11112. After that, 11113 shows the error, closes the files and removes
        ' NOMAS and the marker through 16000.
        On Error GoTo 11111
        ' Each of the five rounds writes the text into both error files, deletes the first and
        ' renames the second onto its name. Any round fails if another process has either file
        ' open, and that error takes the first handler's route.
        Dim lockText As String = New String(" "c, 5)
        lockText = "Error"
        For attempt As Double = 1 To 5
            FileOpen(1, La400.Text & "errorred" & companyCode & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, lockText, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & companyCode & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, lockText, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & companyCode & ".txt")
            Rename(La400.Text & "errorred1" & companyCode & ".txt", La400.Text & "errorred" & companyCode & ".txt")
        Next attempt

        ' Closes every file number before the marker check, because the later steps reuse numbers
        ' 1 to 5 and would fail on a number that is still open.
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
11113:
        MsgBox(Err.Description)
        FileClose()
        If Dir(La400.Text & "NOMAS" & companyCode & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & companyCode & ".TXT")
        GoTo 16000
1:
        ' While the marker file exists, this jumps back to label 1 and tests again. The routine
        ' therefore waits here until the run that created the marker deletes it.
        If Dir(La400.Text & "duro541" & companyCode & ".txt") <> "" Then
            GoTo 1
        End If
        ' The marker is created before the handler switches to label 11113, so any later runtime
        ' error still deletes it through label 16000.
        FileOpen(1, La400.Text & "duro541" & companyCode & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        ' When only Text4 is filled, Text3 becomes 00, so the filter built at label 300 always
        ' starts with a two-character prefix. For example, Text4 12 alone becomes the filter 0012.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        dateText = Combo2.Text
        ' FECHAS sets dateError to a nonzero value when the date is rejected. On failure the
        ' marker is deleted here because Exit Sub skips label 16000.
        FECHAS(dateText, dateError)
        If dateError = 0 Then GoTo 12
        MsgBox("La fecha esta incorrecta")
        Combo2.Focus()
        Combo2.SelectionStart = 0
        Combo2.SelectionLength = Len(Combo2.Text)
        Kill(La400.Text & "duro541" & companyCode & ".txt")
        Exit Sub
12:
        ' The end date gets the same check and the same cleanup. Both dates must pass before any
        ' data file is opened.
        dateText = Combo3.Text
        FECHAS(dateText, dateError)
        If dateError = 0 Then GoTo 20
        MsgBox("La fecha esta incorrecta")
        Combo3.Focus()
        Combo3.SelectionStart = 0
        Combo3.SelectionLength = Len(Combo3.Text)
        Kill(La400.Text & "duro541" & companyCode & ".txt")
        Exit Sub
20:
        ' Clears the listing and the three header labels so that lines from an earlier run do not
        ' mix with this one.
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
10:
        ' The concept code is the first two characters of the selected item, and its name is
        ' characters 4 to 23. With nothing selected, SelectedIndex is -1, and the code is cleared
        ' just below.
        With Combo1
            indexValue = .SelectedIndex
            If .SelectedIndex > -1 Then
                indexValue = .SelectedIndex
                conceptCode = Strings.Left(CStr(Combo1.Items(CInt(indexValue))), 2)
                conceptName = Mid(CStr(Combo1.Items(CInt(indexValue))), 4, 20)
            End If
        End With
        If indexValue < 0 Then conceptCode = ""
        concept = conceptCode
        ' A blank or two-space concept ends the run through label 16000, which also deletes the
        ' marker.
        If concept = "" Or concept = "  " Then
            FileClose()
            MsgBox("NO HA SELECCIONADO EL CONCEPTO")
            GoTo 16000
        End If
        ' Maps each concept code to the start and length of its field inside a 600-character
        ' payroll record. The pair is used at label 1512 to drop records whose chosen field is
        ' zero. A code outside 01 to 53 leaves both values at 0, and Mid with a start of 0 then
        ' raises an error that goes to label 11113.
        If concept = "01" Then
            fieldStart = 297
            fieldLength = 8
        End If
        If concept = "02" Then
            fieldStart = 305
            fieldLength = 8
        End If
        If concept = "03" Then
            fieldStart = 213
            fieldLength = 8
        End If
        If concept = "04" Then
            fieldStart = 313
            fieldLength = 8
        End If
        If concept = "05" Then
            fieldStart = 321
            fieldLength = 8
        End If
        If concept = "06" Then
            fieldStart = 329
            fieldLength = 8
        End If
        If concept = "07" Then
            fieldStart = 337
            fieldLength = 8
        End If
        If concept = "08" Then
            fieldStart = 18
            fieldLength = 8
        End If
        If concept = "09" Then
            fieldStart = 197
            fieldLength = 8
        End If
        If concept = "10" Then
            fieldStart = 205
            fieldLength = 8
        End If
        If concept = "11" Then
            fieldStart = 26
            fieldLength = 8
        End If
        If concept = "12" Then
            fieldStart = 481
            fieldLength = 8
        End If
        If concept = "13" Then
            fieldStart = 457
            fieldLength = 8
        End If
        If concept = "14" Then
            fieldStart = 465
            fieldLength = 8
        End If
        If concept = "15" Then
            fieldStart = 425
            fieldLength = 6
        End If
        If concept = "16" Then
            fieldStart = 119
            fieldLength = 12
        End If
        If concept = "17" Then
            fieldStart = 179
            fieldLength = 12
        End If
        If concept = "18" Then
            fieldStart = 35
            fieldLength = 12
        End If
        If concept = "19" Then
            fieldStart = 221
            fieldLength = 12
        End If
        If concept = "20" Then
            fieldStart = 233
            fieldLength = 12
        End If
        If concept = "21" Then
            fieldStart = 245
            fieldLength = 12
        End If
        If concept = "22" Then
            fieldStart = 47
            fieldLength = 12
        End If
        If concept = "23" Then
            fieldStart = 95
            fieldLength = 12
        End If
        If concept = "24" Then
            fieldStart = 59
            fieldLength = 12
        End If
        If concept = "25" Then
            fieldStart = 71
            fieldLength = 12
        End If
        If concept = "26" Then
            fieldStart = 257
            fieldLength = 12
        End If
        If concept = "27" Then
            fieldStart = 83
            fieldLength = 12
        End If
        If concept = "28" Then
            fieldStart = 437
            fieldLength = 12
        End If
        If concept = "29" Then
            fieldStart = 373
            fieldLength = 12
        End If
        If concept = "30" Then
            fieldStart = 385
            fieldLength = 12
        End If
        If concept = "31" Then
            fieldStart = 397
            fieldLength = 12
        End If
        ' Concepts 32 and 33 read the same field. After label 9590 that field is split by its sign
        ' into two separate amounts.
        If concept = "32" Then
            fieldStart = 131
            fieldLength = 12
        End If
        If concept = "33" Then
            fieldStart = 131
            fieldLength = 12
        End If
        If concept = "34" Then
            fieldStart = 143
            fieldLength = 12
        End If
        If concept = "35" Then
            fieldStart = 155
            fieldLength = 12
        End If
        If concept = "36" Then
            fieldStart = 281
            fieldLength = 8
        End If
        If concept = "37" Then
            fieldStart = 289
            fieldLength = 8
        End If
        If concept = "38" Then
            fieldStart = 167
            fieldLength = 12
        End If
        If concept = "39" Then
            fieldStart = 107
            fieldLength = 12
        End If
        If concept = "40" Then
            fieldStart = 409
            fieldLength = 8
        End If
        If concept = "41" Then
            fieldStart = 417
            fieldLength = 8
        End If
        If concept = "42" Then
            fieldStart = 345
            fieldLength = 8
        End If
        If concept = "43" Then
            fieldStart = 353
            fieldLength = 8
        End If
        If concept = "44" Then
            fieldStart = 361
            fieldLength = 8
        End If
        If concept = "45" Then
            fieldStart = 449
            fieldLength = 8
        End If
        If concept = "46" Then
            fieldStart = 491
            fieldLength = 8
        End If
        If concept = "47" Then
            fieldStart = 473
            fieldLength = 8
        End If
        If concept = "48" Then
            fieldStart = 501
            fieldLength = 8
        End If
        If concept = "49" Then
            fieldStart = 509
            fieldLength = 8
        End If
        If concept = "50" Then
            fieldStart = 517
            fieldLength = 8
        End If
        If concept = "51" Then
            fieldStart = 525
            fieldLength = 8
        End If
        If concept = "52" Then
            fieldStart = 533
            fieldLength = 8
        End If
        If concept = "53" Then
            fieldStart = 541
            fieldLength = 8
        End If

        ' Each buffer is sized to the record length of the random file it is read from. FileGet
        ' with fixed-length strings fills exactly that many characters: 600 for payroll and
        ' employee records, 150 for departments, 72 for the two name tables and 325 for the
        ' company.
        sourceRecord = New String(" "c, 600)
        payrollRecord = New String(" "c, 600)
        employeeRecord = New String(" "c, 600)
        departmentRecord = New String(" "c, 150)
        sourceRecord = New String(" "c, 600)
        perceptionRecord = New String(" "c, 72)
        deductionRecord = New String(" "c, 72)
        companyRecord = New String(" "c, 325)
        ' reportMode chooses the output. Modes 1 and 3 add lines to List1. Mode 2 only counts
        ' lines against maxLines through label 4000. Mode 3 also writes a concept 43 subtotal back
        ' to the employee file at label 18003.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, reportMode)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, lettersText)
        FileClose(1)
        ' LINEAS holds eleven numbers in a fixed order. The fifth becomes maxLines, the limit
        ' tested at label 4000, and the tenth sets how many spaces marginText holds.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, lineSetting1)
        Input(1, lineSetting2)
        Input(1, lineSetting3)
        Input(1, lineSetting4)
        Input(1, maxLines)
        Input(1, lineSetting6)
        Input(1, lineSetting7)
        Input(1, lineSetting8)
        Input(1, lineSetting9)
        Input(1, marginWidth)
        marginText = Space(CInt(marginWidth))
        Input(1, lineSetting11)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, fontSetting1)
        Input(1, fontSetting2)
        Input(1, fontSetting3)
        Input(1, fontSetting4)
        Input(1, fontSetting5)
        Input(1, fontSetting6)
        Input(1, fontSetting7)
        Input(1, fontSetting8)
        FileClose(1)

30:
31:
        ' When groupMode is 0, Text2 is ignored and the run goes straight to the department filter
        ' at label 300.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, groupMode)
        FileClose(1)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, hexValue)
        FileClose(1)
        FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
        Input(1, timeFormat)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, companyCode)
        FileClose(1)
        ' An absenceMode value of 1 or 2 switches concept 41, and an absenceMode1 value of 1 or 2
        ' switches concept 07, to a three-column layout. In that layout the third column is twice
        ' the amount.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, absenceMode)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, absenceMode1)
        FileClose(1)
        FileOpen(1, La400.Text & "DIAREN" & companyCode & ".TXT", OpenMode.Input)
        Input(1, restDays)
        FileClose(1)

        ' restDays is set to 1 whatever DIAREN held, so restDayAdjust is 0 and adds nothing to the
        ' worked days computed at label 5214.
        restDays = 1
        If restDays = 0 Then restDayAdjust = 1 Else restDayAdjust = 0

70:
        ' The first 72-byte record holds six 9-character names at a 12-character stride, at
        ' positions 1, 13, 25, 37, 49 and 61.
        FileOpen(1, La400.Text & "DEDUCA" & companyCode & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, deductionRecord, 1, True)
        FileClose()
        deduction1 = Mid(deductionRecord, 1, 9)
        deduction2 = Mid(deductionRecord, 13, 9)
        deduction3 = Mid(deductionRecord, 25, 9)
        deduction4 = Mid(deductionRecord, 37, 9)
        deduction5 = Mid(deductionRecord, 49, 9)
        deduction6 = Mid(deductionRecord, 61, 9)
        FileClose(1)
92:
        ' Uses the same six-name layout as the deduction table above.
        FileOpen(1, La400.Text & "PERCEA" & companyCode & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, perceptionRecord, 1, True)
        FileClose()
        perception1 = Mid(perceptionRecord, 1, 9)
        perception2 = Mid(perceptionRecord, 13, 9)
        perception3 = Mid(perceptionRecord, 25, 9)
        perception4 = Mid(perceptionRecord, 37, 9)
        perception5 = Mid(perceptionRecord, 49, 9)
        perception6 = Mid(perceptionRecord, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, companyCode)
        FileClose(1)
        departmentCount = 1
        ' The group scan at label 2090 fills departmentCodes starting at index 1. departmentCount
        ' ends one past the last entry, which is why the loop at label 1640 runs to
        ' departmentCount - 1. The array's upper bound is 100.
        Dim departmentCodes(100) As String
150:
        ' Only the first 255 characters of the 325-byte company record are kept. The three
        ' 15-character identifiers at 58, 86 and 114 are cut from them before the name is trimmed
        ' to 40 characters.
        FileOpen(1, La400.Text & "CIA" & companyCode & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, companyRecord, 1, True)
        companyName = Strings.Left(companyRecord, 255)
        FileClose(1)
155:
        companyId1 = Mid(companyName, 58, 15)
        companyId2 = Mid(companyName, 86, 15)
        companyId3 = Mid(companyName, 114, 15)
        companyName = Mid(companyName, 1, 40)
        FileClose(1)
        accountText = "0000000000"
130:
        ' The last two characters of this date pick the payroll file name at label 1400. For
        ' example, a value ending in 07 opens NOM07 followed by the company code.
        FileOpen(1, La400.Text & "FEDIA" & companyCode & ".TXT", OpenMode.Input)
        Input(1, payrollDate)
        FileClose(1)
140:
        ' File 2 is searched by employee key at label 3690. File 4 is scanned at labels 2040 and
        ' 20040. Both stay open through both passes until a FileClose with no argument.
        FileOpen(2, La400.Text & "MSTNOM" & companyCode & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        FileOpen(4, La400.Text & "MSTDEP" & companyCode & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        ' The leading space keeps Right valid when the combo is empty. When reportType is T, the
        ' per-record lines are skipped and one summary line per employee is printed at label
        ' 180011.
        reportType = Strings.Right(" " & Combo4.Text, 1)
270:
        If groupMode = 0 Then GoTo 300
        groupCode = Text2.Text
290:
        ' A group code is padded to two digits, so 3 becomes 03. Label 2040 then collects every
        ' department in that group and comes back to label 312 through returnPoint 1.
        If groupCode = "" Then GoTo 300
        groupCode = Strings.Right("00" & groupCode, 2)
        departmentIndex = 1
        returnPoint = 1
        GoTo 4
300:
        ' The filter is Text3 followed by Text4. An empty filter skips all department checks and
        ' accepts records by date alone.
        departmentFilter = Text3.Text & Text4.Text
312:
        If departmentFilter = "" Then GoTo 320
313:
        ' With headerDone at 0, the first record read at label 5210 takes the header path exactly
        ' once.
        headerDone = 0
        resetValue = 0
        lineCounter = 1
314:
        departmentPrefix = Strings.Left(departmentFilter, 2)
        departmentPrefix = Strings.Right("00" & departmentPrefix, 2)
315:
        ' A 00 prefix means the rest of the filter is matched against the employee key. No
        ' department record is needed, so the lookup is skipped.
        If departmentPrefix = "00" Then GoTo 320
316:
        ' returnPoint 2 makes the shared scan at label 2040 return to label 317, where a
        ' department that was not found stops the run.
        departmentIndex = 1
        returnPoint = 2
4:
        GoTo 2040
317:
        ' departmentMissing is 1 only when the scan reached the end of the department file without
        ' a match. This path closes files at label 15000 and then deletes the marker at label
        ' 16000.
        If departmentMissing = 1 Then
            departmentMissing = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        startDate = Combo2.Text
        dateField = startDate
        endDate = Combo3.Text
        endDateFull = endDate
        ' Two-digit years that compare greater than 25 as strings become 19xx, and all others
        ' become 20xx. The century is inserted after the first four characters, so 150324 becomes
        ' 15032024.
        If Strings.Right(dateField, 2) > "25" Then century = "19" Else century = "20"
        dateField = Strings.Left(dateField, 4) & century & Strings.Right(dateField, 2)
        If Strings.Right(endDateFull, 2) > "25" Then century = "19" Else century = "20"
        endDateFull = Strings.Left(endDateFull, 4) & century & Strings.Right(endDateFull, 2)
1390:
1400:
        ' The payroll file name is NOM, then the last two characters of the date from FEDIA, then
        ' the company code.
        payrollFileName = "NOM" & Strings.Right(payrollDate, 2) & companyCode & ".TXT"
1460:
        FileOpen(3, La400.Text & payrollFileName, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        sourceIndex = 1
        ' An empty payroll file ends the run. Otherwise the progress bar range is set to its
        ' record count, which is the file length divided by 600.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(3) / 600)
        ProgressBar1.Visible = True
1470:
        ' NOMAS holds a packed copy of the selected records. It is deleted at label 4250 after
        ' printing, or at label 11113 on error. It is kept when the run stops at the line limit.
        FileOpen(1, La400.Text & "NOMAS" & companyCode & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        outputStart = 1
        matchStart = 0
        lineCounter = 1
        recordNumber = 1
1480:
        amountFormat = "######.##"
        amountFormat2 = "#####.##"
1490:
        ' Swaps the first and last character pairs of each bound, so 150324 becomes 240315. Plain
        ' string comparison against record dates from label 1612 to label 1650 then sorts on the
        ' last pair first.
        startDate = Strings.Right(startDate, 2) & Mid(startDate, 3, 2) & Strings.Left(startDate, 2)
        endDate = Strings.Right(endDate, 2) & Mid(endDate, 3, 2) & Strings.Left(endDate, 2)
        ' A positive R means an earlier call stopped at the line limit and left NOMAS in place.
        ' Extraction is skipped, and printing resumes at label 9000.
        If R > 0 Then
            GoTo 9000
        End If
1500:
        ' Once past the last payroll record, extraction ends and printing starts at label 9000.
        If sourceIndex > LOF(3) / 600 Then
            recordNumber = 1
            GoTo 9000
        End If
1510:
        FileGet(3, sourceRecord, CLng(sourceIndex), True)
        ' Concept 09 keeps every record. Every other concept keeps a record only when its field is
        ' nonzero. For concept 08 the test always reads characters 18 to 25.
        If concept = "09" Then GoTo 1540
        If concept = "08" Then GoTo 1511
        GoTo 1512
1511:
        If Val(Mid(sourceRecord, 18, 8)) = 0 Then GoTo 1700
        GoTo 1540
1512:
        If Val(Mid(sourceRecord, CInt(fieldStart), CInt(fieldLength))) = 0 Then GoTo 1700
1540:
        ' The key is the two-character department at 191 followed by the four-character employee
        ' key. For example, department 05 and key 0123 give 050123.
        employeeDeptKey = Mid(sourceRecord, 191, 2) & Mid(sourceRecord, 1, 4)
1550:
        ' The record date is reordered the same way as the bounds at label 1490. The jump to label
        ' 1720 sets monthDays and comes back at label 1581.
        recordDate = Mid(sourceRecord, 12, 6)
1570:
        recordDate = Strings.Right(recordDate, 2) & Mid(recordDate, 3, 2) & Mid(recordDate, 1, 2)
1580:
        GoTo 1720
1581:
        dayValue = Val(Strings.Left(recordDate, 2))
1590:
        ' Runs only for a negative monthShift. Str puts a leading space before positive numbers,
        ' and that space is dropped before re-padding, so month 04 becomes 4, then 5, then " 5",
        ' then 05.
        If monthShift < 0 Then
            monthText = Mid(recordDate, 3, 2)
            monthText = CStr(Val(monthText))
            monthText = CStr(CDbl(monthText) + 1)
            monthText = Str(CDbl(monthText))
            monthText = Strings.Right("00" & Strings.Right(monthText, Len(monthText) - 1), 2)
            Mid(recordDate, 3, 2) = monthText
        End If
1600:
        ' Filters are tried in this order: group codes, then no filter, then the 00 prefix form,
        ' then a plain department prefix. Each branch also requires the record date to lie inside
        ' the range, bounds included.
        If groupCode <> "" Then GoTo 1640
1610:
        If departmentFilter = "" Then GoTo 1630
1611:
        If departmentPrefix <> "00" Then GoTo 1620
1612:
        ' With filter 0012, characters 3 and 4 of the key, which are the start of the employee
        ' key, are compared with 12.
        If recordDate >= startDate And recordDate <= endDate And Mid(employeeDeptKey, 3, Len(departmentFilter) - 2) = Strings.Right(departmentFilter, Len(departmentFilter) - 2) Then
            GoTo 1680
        End If
        GoTo 1700
1620:
        ' With filter 05, the department part of the key is compared with 05. A longer filter such
        ' as 0501 must also match the start of the employee key.
        If recordDate >= startDate And recordDate <= endDate And Mid(employeeDeptKey, 1, Len(departmentFilter)) = departmentFilter Then
            GoTo 1680
        End If
        GoTo 1700
1630:
        If recordDate >= startDate And recordDate <= endDate Then
            GoTo 1680
        End If
        GoTo 1700
1640:
        ' A record is accepted when its department matches any code collected for the group.
        For codeIndex = 1 To departmentCount - 1
1650:
            If recordDate >= startDate And recordDate <= endDate And Mid(employeeDeptKey, 1, 2) = departmentCodes(CInt(codeIndex)) Then
                GoTo 1680
            End If
1660:
        Next codeIndex
1670:
        GoTo 1700
1680:
        ' matchCount counts every record that passes the filters. A record with 9 at position 500
        ' is counted but not written to NOMAS.
        payrollRecord = sourceRecord
        matchCount = matchCount + 1
        If Mid(sourceRecord, 500, 1) = "9" Then
            GoTo 1700
        End If
1690:
        ' recordNumber is the next free slot in NOMAS, so accepted records are packed from record
        ' 1 in payroll-file order.
        FilePut(1, payrollRecord, CInt(recordNumber), True)
        recordNumber = recordNumber + 1
1700:
        ' The progress bar follows the payroll record index. The loop returns to label 1500 for
        ' the next record.
        ProgressBar1.Value = CInt(sourceIndex)
        sourceIndex = sourceIndex + 1
        GoTo 1500
1720:
        ' monthDays becomes the number of days in the record's month, with February fixed at 28. A
        ' month outside 01 to 12 keeps its own two digits.
        monthDays = Mid(recordDate, 3, 2)
1730:
        If monthDays = "01" Then monthDays = "31"
1740:
        If monthDays = "02" Then monthDays = "28"
1750:
        If monthDays = "03" Then monthDays = "31"
1760:
        If monthDays = "04" Then monthDays = "30"
1770:
        If monthDays = "05" Then monthDays = "31"
1780:
        If monthDays = "06" Then monthDays = "30"
1790:
        If monthDays = "07" Then monthDays = "31"
1800:
        If monthDays = "08" Then monthDays = "31"
1810:
        If monthDays = "09" Then monthDays = "30"
1820:
        If monthDays = "10" Then monthDays = "31"
1830:
        If monthDays = "11" Then monthDays = "30"
1840:
        If monthDays = "12" Then monthDays = "31"
1850:
        GoTo 1581
2040:
        ' The department scan has two modes. With a prefix, it stops at the first record whose
        ' characters 4 and 5 match. Without one, it collects every department whose characters 6
        ' and 7 equal groupCode. Reaching the end of the file sets departmentMissing to 1.
        If departmentIndex > LOF(4) / 150 Then
            departmentMissing = 1
            GoTo 2111
        End If
2050:
        FileGet(4, departmentRecord, CLng(departmentIndex), True)
2060:
        If departmentPrefix = "" Then GoTo 2090
2070:
        If Mid(departmentRecord, 4, 2) <> departmentPrefix Then GoTo 2110
2080:
        departmentName = Mid(departmentRecord, 12, 40)
        GoTo 2100
2090:
        ' Each group match appends its department code and carries on. The group scan therefore
        ' always runs to the end of the file and returns with departmentMissing at 1.
        If Mid(departmentRecord, 6, 2) = groupCode Then
            deptPayType = Mid(departmentRecord, 132, 2)
            departmentCodes(CInt(departmentCount)) = Mid(departmentRecord, 4, 2)
            departmentName = Mid(departmentRecord, 82, 10) & Mid(departmentRecord, 134, 17)
            departmentCount = departmentCount + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        ' A prefix match stores the pay type from characters 132 and 133 and clears
        ' departmentMissing before returning.
        deptPayType = Mid(departmentRecord, 132, 2)
        departmentMissing = 0
        GoTo 2111
2110:
        departmentIndex = departmentIndex + 1
        GoTo 2040
2111:
        ' returnPoint decides where the shared scan returns: label 312 after collecting a group,
        ' label 317 after a prefix lookup.
        If returnPoint = 1 Then GoTo 312
        If returnPoint = 2 Then GoTo 317
9000:
9020:
        ' Start of the printing pass. Page and line counters restart on every entry, including a
        ' resume after the line limit.
        HO += 1
        pageFlag = 1
        space2 = Space(2)
        space1 = Space(1)
        space3 = Space(3)
        hourFormat = "##.##"
        pageNumber = 1
        pageLine = 1
        lineCounter = 1
        ' If no records were copied there is nothing to print, so all files close and the marker
        ' is deleted.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(1) / 600)
        ProgressBar1.Visible = True
        ' R goes up by one on entry. On a first run it moves from 0 to the first NOMAS record. On
        ' a resume it moves past the record where the last call stopped, which is why label 55
        ' steps it back when that record was not yet summed.
        R += 1
        printMode = 2
        If LOF(1) / 600 = 0 Then
            GoTo 4250
        End If
        FileOpen(5, La400.Text & "DATOS.TXT", OpenMode.Output)
        ' reportMode 2 skips the header labels and goes straight to the record loop.
        If reportMode = 2 Then GoTo 9030
9021:
        ' The header text depends on the concept. 08 adds absence, net-day and date columns. 09
        ' adds double and triple columns. 22 adds two day columns. 41 and 07 add two extra
        ' headings in their three-column modes.
        Label9.Text = "DEPTO. INDICE F.INICIAL F.FINAL "
        If concept = "08" Then
            Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & conceptName & " Faltas F.ING. F.BAJA"
            GoTo 9026
        End If
        If concept = "09" Then GoTo 9022
        If concept = "22" Then GoTo 9024
        If (absenceMode = 1 Or absenceMode = 2) And (concept = "41") Then GoTo 9023
        GoTo 9025
9022:
        Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & conceptName & " Dobles    Triples"
        GoTo 9026
9023:
        Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & conceptName & " Patron     Total "
        GoTo 9026
9024:
        Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & conceptName & " Dias  Dias sin Tmo"
        GoTo 9026
9025:
        If (absenceMode1 = 1 Or absenceMode1 = 2) And (concept = "07") Then GoTo 90251
        GoTo 90252
90251:
        Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & conceptName & " Patron     Total "
        GoTo 9026
90252:
        Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & conceptName
9026:
        ' departmentName holds whatever the scans at label 2040 last stored there. For a group,
        ' that is a name built from characters 82 to 91 and 134 to 150 of the last matching
        ' department.
        label7.Text = departmentName
9030:
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(1) / 600)
        ProgressBar1.Visible = True
        GoTo 5150
9040:
9043:
        ' headerReturn acts as a return address for the header step. A value of 1 continues at
        ' label 52101, and 2 continues at label 4001.
        If headerReturn = 1 Then GoTo 52101
        If headerReturn = 2 Then GoTo 4001
5150:
5200:
        ' When R passes the last NOMAS record, the last employee's subtotal prints through
        ' totalReturn 1. The grand total follows, and then cleanup at label 4250.
        If R > LOF(1) / 600 Then GoTo 5201
        GoTo 5210
5201:
        totalReturn = 1
        GoTo 18000
5202:
        GoTo 18500
5203:
        GoTo 4250
5210:
        FileGet(1, payrollRecord, CLng(R), True)
        employeeKey = Mid(payrollRecord, 1, 4)
        ' The header check runs before the employee test, so the first record of each pass goes
        ' through label 9040 once.
        If headerDone = 0 Then
            headerDone = 1
            headerReturn = 1
            GoTo 9040
        End If
52101:
        ' s at 0 marks the first record of this pass. That record goes straight to the employee
        ' lookup without printing a subtotal for a previous employee.
        If s = 0 Then
            s = 1
            GoTo 5211
        End If
        ' Records whose key equals ANT belong to the same employee and are only summed. A new key
        ' first prints the previous employee's subtotal through label 18000 and then returns to
        ' label 5211 for the lookup.
        If employeeKey = ANT Then
            GoTo 5212
        End If
        totalReturn = 2
        GoTo 18000
5211:
        ' LAVE at 1, set at label 55, skips one lookup. A resumed run then reuses the employee
        ' name and fields that were already loaded.
        If LAVE = 1 Then
            LAVE = 0
            GoTo 5212
        End If
        searchKey = employeeKey
        GoTo 3690
5213:
        ' A key that is missing from the employee file is reported and listed with a blank
        ' 37-character name. hoursPerDay and the two dates keep their earlier values.
        If notFound = 1 Then
            notFound = 0
            MsgBox("LA CLAVE " & employeeKey & " NO EXISTE")
            employeeName = Space(37)
        End If
5212:
        ' Reads this record's department, shift and dates and its first amounts. Each amount is
        ' added to a subtotal that is cleared at label 18003 and to a grand total that is not
        ' cleared anywhere in this method.
        deptCode = Mid(payrollRecord, 191, 2)
        shiftCode = Mid(payrollRecord, 489, 2)
        startDateRaw = Mid(payrollRecord, 6, 6)
        entryDate = Mid(payrollRecord, 425, 6)
        periodDate = Mid(payrollRecord, 12, 6)
        dateField = Mid(payrollRecord, 431, 6)
        ' Uses the same century rule as label 320, written as a range test. DIANAC2 turns each
        ' eight-character date into valueText, and daySpan is the difference of the two results.
        If Strings.Right(startDateRaw, 2) >= "00" And Strings.Right(startDateRaw, 2) <= "25" Then
            century = "20"
        Else
            century = "19"
        End If
        If Strings.Right(periodDate, 2) >= "00" And Strings.Right(periodDate, 2) <= "25" Then
            century2 = "20"
        Else
            century2 = "19"
        End If
        startDateFull = Strings.Left(startDateRaw, 4) & century & Strings.Right(startDateRaw, 2)
        dateArg = startDateFull
        DIANAC2(dateArg, valueText)
        startDays = valueText
        periodDateFull = Strings.Left(periodDate, 4) & century2 & Strings.Right(periodDate, 2)
        dateArg = periodDateFull
        DIANAC2(dateArg, valueText)
        periodDays = valueText
        daySpan = periodDays - startDays
        ' hireDate and leaveDateText keep the values read from the employee record during the
        ' lookup at label 3690. This payroll record replaces them only when its own date is
        ' nonzero.
        If Val(entryDate) > 0 Then
            hireDate = entryDate
        End If
        If Val(dateField) > 0 Then
            leaveDateText = dateField
        End If
        ' Each date is cut down to six digits and reordered. For example, 50324 becomes " 50324",
        ' then 50324, then 050324, then 240305. That lets the range tests at label 5214 compare
        ' them as strings.
        hireDate = Str(Val(hireDate))
        hireDate = Strings.Right(hireDate, Len(hireDate) - 1)
        hireDate = Strings.Right("000000" & hireDate, 6)
        hireDate = Strings.Right(hireDate, 2) & Mid(hireDate, 3, 2) & Strings.Left(hireDate, 2)
        leaveDateText = Str(Val(leaveDateText))
        leaveDateText = Strings.Right(leaveDateText, Len(leaveDateText) - 1)
        leaveDateText = Strings.Right("000000" & leaveDateText, 6)
        leaveDateText = Strings.Right(leaveDateText, 2) & Mid(leaveDateText, 3, 2) & Strings.Left(leaveDateText, 2)
        startDateKey = Str(Val(startDateRaw))
        startDateKey = Strings.Right(startDateKey, Len(startDateKey) - 1)
        startDateKey = Strings.Right("000000" & startDateKey, 6)
        startDateKey = Strings.Right(startDateKey, 2) & Mid(startDateKey, 3, 2) & Strings.Left(startDateKey, 2)
        periodKey = Str(Val(periodDate))
        periodKey = Strings.Right(periodKey, Len(periodKey) - 1)
        periodKey = Strings.Right("000000" & periodKey, 6)
        periodKey = Strings.Right(periodKey, 2) & Mid(periodKey, 3, 2) & Strings.Left(periodKey, 2)
        amount01 = Mid(payrollRecord, 297, 8)
        D1 += Val(amount01)
        DD1 += Val(amount01)
        amount02 = Mid(payrollRecord, 305, 8)
        D2 += Val(amount02)
        DD2 += Val(amount02)
        amount03 = Mid(payrollRecord, 213, 8)
        D3 += Val(amount03)
        DD3 += Val(amount03)
        amount04 = Mid(payrollRecord, 313, 8)
        D4 += Val(amount04)
        DD4 += Val(amount04)
        amount05 = Mid(payrollRecord, 321, 8)
        T1 += Val(amount05)
        TT1 += Val(amount05)
        amount06 = Mid(payrollRecord, 329, 8)
        T2 += Val(amount06)
        TT2 += Val(amount06)
        ' The 8-character field at 18 is the raw absence count. Label 19001 scales it and label
        ' 5215 subtracts it.
        valueText = Mid(payrollRecord, 18, 8)
        absenceDays = Val(valueText)
        lookupDept = deptCode
        ' Jumps to the pay-type lookup, which comes back at label 5214 with payType and
        ' adjustedAbsences set.
        GoTo 19000
5214:
        ' If the hire date lies in the period, workedDays is the numeric difference of the
        ' reordered dates: a hire on 240310 in a period ending 240315 gives 5. If the leave date
        ' lies in the period, it is leave minus start plus restDayAdjust. Otherwise the department
        ' pay type is used.
        If hireDate >= startDateKey And hireDate <= periodKey Then
            workedDays = Val(periodKey) - Val(hireDate)
        Else
            workedDays = payType
            If leaveDateText >= startDateKey And leaveDateText <= periodKey Then
                workedDays = Val(leaveDateText) - Val(startDateKey) + restDayAdjust
            Else
                workedDays = payType
            End If
        End If
5215:
        ' A span shorter than seven days replaces the count. daySpan is an Object, so this
        ' comparison and the earlier subtraction are late bound.
        If daySpan < 7 Then
            workedDays = daySpan
        End If
        ' netDays is 0 when there are no absences or more absences than worked days. Otherwise it
        ' is the difference, so 7 worked days and 2 absences give 5.
        If absenceDays = 0 Or absenceDays > workedDays Then netDays = 0 Else netDays = workedDays - absenceDays
        numberArg = netDays
        widthArg = 8
        NUMEROS1(numberText, numberArg, widthArg)
        netDaysText = numberText
        numberArg = adjustedAbsences
        widthArg = 8
        NUMEROS1(numberText, numberArg, widthArg)
        valueText = numberText
        ' Like every 8-character field from here on, this one is right-aligned in 12 characters so
        ' that it lines up with the 12-character fields in the listing.
        amount09 = Strings.Right(Space(12) & Mid(payrollRecord, 197, 8), 12)
        T5 += Val(amount09)
        TT5 += Val(amount09)
        amount10 = Mid(payrollRecord, 205, 8)
        T6 += Val(amount10)
        TT6 += Val(amount10)
        amount11 = Mid(payrollRecord, 26, 8)
        T7 += Val(amount11)
        TT7 += Val(amount11)
        amount12 = Mid(payrollRecord, 481, 8)
        T8 += Val(amount12)
        TT8 += Val(amount12)
        amount13 = Mid(payrollRecord, 457, 8)
        T9 += Val(amount13)
        TT9 += Val(amount13)
        amount14 = Mid(payrollRecord, 465, 8)
        T10 += Val(amount14)
        TT10 += Val(amount14)
        amount15 = Mid(payrollRecord, 425, 6)
        amount16 = Mid(payrollRecord, 119, 12)
        T12 += Val(amount16)
        TT12 += Val(amount16)
        amount17 = Mid(payrollRecord, 179, 12)
        T13 += Val(amount17)
        TT13 += Val(amount17)
        perception3 = Mid(payrollRecord, 35, 12)
        T14 += Val(perception3)
        TT14 += Val(perception3)
        amount19 = Mid(payrollRecord, 221, 12)
        T15 += Val(amount19)
        TT15 += Val(amount19)
        amount20 = Mid(payrollRecord, 233, 12)
        T16 += Val(amount20)
        TT16 += Val(amount20)
        amount21 = Mid(payrollRecord, 245, 12)
        T17 += Val(amount21)
        totalT17 += Val(amount21)
        amount22 = Mid(payrollRecord, 47, 12)
        T18 += Val(amount22)
        TT18 += Val(amount22)
        amount48 = Strings.Right(Space(12) & Mid(payrollRecord, 501, 8), 12)
        T44 += Val(amount48)
        TT44 += Val(amount48)
        amount49 = Strings.Right(Space(12) & Mid(payrollRecord, 509, 8), 12)
        T45 += Val(amount49)
        TT45 += Val(amount49)
        amount50 = Strings.Right(Space(12) & Mid(payrollRecord, 517, 8), 12)
        T46 += Val(amount50)
        TT46 += Val(amount50)
        amount51 = Strings.Right(Space(12) & Mid(payrollRecord, 525, 8), 12)
        T47 += Val(amount51)
        TT47 += Val(amount51)
        amount52 = Strings.Right(Space(12) & Mid(payrollRecord, 533, 8), 12)
        T48 += Val(amount52)
        TT48 += Val(amount52)
        amount53 = Strings.Right(Space(12) & Mid(payrollRecord, 541, 8), 12)
        T49 += Val(amount53)
        TT49 += Val(amount53)
        ' A zero daily wage skips the extra-day calculation and leaves valueText in its
        ' 8-character form.
        dailyWage = amount03
        If Val(dailyWage) = 0 Then GoTo 9590
        ' When there are no adjusted absences but amount22 is positive, the amount is turned into
        ' days. For example, 600 at a daily wage of 200 gives 3.
        If Val(valueText) = 0 And Val(amount22) > 0 Then
            extraDays = Val(amount22) / Val(dailyWage)
        Else
            extraDays = 0
        End If
        absenceTotal = absenceTotal + Val(valueText) + extraDays
        numberArg = Val(valueText) + extraDays
        widthArg = 12
        NUMEROS1(numberText, numberArg, widthArg)
        valueText = numberText
9590:
        ' These sums feed the concept 22 columns. The net form subtracts amount14 before dividing,
        ' so (600 - 200) / 200 adds 2.
        If Val(amount22) > 0 And Val(dailyWage) <> 0 Then
            daysSubtotal += Val(amount22) / Val(dailyWage)
            daysTotal += Val(amount22) / Val(dailyWage)
            netDaysSubtotal += (Val(amount22) - Val(amount14)) / Val(dailyWage)
            netDaysTotal += (Val(amount22) - Val(amount14)) / Val(dailyWage)
        End If
        ' T4 sums the formatted absence figure, and NOVIT4 sums netDays. Concept 08 shows these
        ' two sums side by side.
        T4 += Val(valueText)
        TT4 += Val(valueText)
        NOVIT4 += netDays
        NOVITT4 += netDays
        amount23 = Mid(payrollRecord, 95, 12)
        T19 += Val(amount23)
        TT19 += Val(amount23)
        amount24 = Mid(payrollRecord, 59, 12)
        T20 += Val(amount24)
        TT20 += Val(amount24)
        amount25 = Mid(payrollRecord, 71, 12)
        T21 += Val(amount25)
        TT21 += Val(amount25)
        amount26 = Mid(payrollRecord, 257, 12)
        T22 += Val(amount26)
        TT22 += Val(amount26)
        amount27 = Mid(payrollRecord, 83, 12)
        T23 += Val(amount27)
        TT23 += Val(amount27)
        amount28 = Mid(payrollRecord, 437, 12)
        T24 += Val(amount28)
        TT24 += Val(amount28)
        amount29 = Mid(payrollRecord, 373, 12)
        T25 += Val(amount29)
        TT25 += Val(amount29)
        amount30 = Mid(payrollRecord, 385, 12)
        T26 += Val(amount30)
        TT26 += Val(amount30)
        amount31 = Mid(payrollRecord, 397, 12)
        T27 += Val(amount31)
        TT27 += Val(amount31)
        amount32Raw = Mid(payrollRecord, 131, 12)
        amount46Raw = Mid(payrollRecord, 491, 8)
        ' Splits one signed field into two columns. A leading minus sends the rest of the value,
        ' without its sign, to amount32 and puts zero in amount33. Any other value goes to
        ' amount33, with zero in amount32.
        If Strings.Left(amount32Raw, 1) = "-" Then
            amount32 = " " & Strings.Right(amount32Raw, 11)
            amount33 = "         .00"
        Else
            amount33 = " " & Strings.Right(amount32Raw, 11)
            amount32 = "         .00"
        End If
        T28 += Val(amount32)
        TT28 += Val(amount32)
        T29 += Val(amount33)
        TT29 += Val(amount33)
        amount34 = Mid(payrollRecord, 143, 12)
        T30 += Val(amount34)
        TT30 += Val(amount34)
        amount35 = Mid(payrollRecord, 155, 12)
        T31 += Val(amount35)
        TT31 += Val(amount35)
        amount36 = Strings.Right(Space(12) & Mid(payrollRecord, 281, 8), 12)
        T32 += Val(amount36)
        TT32 += Val(amount36)
        amount37 = Strings.Right(Space(12) & Mid(payrollRecord, 289, 8), 12)
        T33 += Val(amount37)
        TT33 += Val(amount37)
        amount38 = Mid(payrollRecord, 167, 12)
        T34 += Val(amount38)
        TT34 += Val(amount38)
        amount39 = Mid(payrollRecord, 107, 12)
        T35 += Val(amount39)
        TT35 += Val(amount39)
        amount40 = Strings.Right(Space(12) & Mid(payrollRecord, 409, 8), 12)
        T36 += Val(amount40)
        TT36 += Val(amount40)
        amount41 = Strings.Right(Space(12) & Mid(payrollRecord, 417, 8), 12)
        T37 += Val(amount41)
        TT37 += Val(amount41)
        amount07 = Strings.Right(Space(12) & Mid(payrollRecord, 337, 8), 12)
        T3 += Val(amount07)
        TT3 += Val(amount07)
        amount42 = Strings.Right(Space(12) & Mid(payrollRecord, 345, 8), 12)
        T38 += Val(amount42)
        TT38 += Val(amount42)
        amount43 = Strings.Right(Space(12) & Mid(payrollRecord, 353, 8), 12)
        T39 += Val(amount43)
        TT39 += Val(amount43)
        amount44 = Strings.Right(Space(12) & Mid(payrollRecord, 361, 8), 12)
        T40 += Val(amount44)
        TT40 += Val(amount44)
        amount45 = Strings.Right(Space(12) & Mid(payrollRecord, 449, 8), 12)
        T41 += Val(amount45)
        TT41 += Val(amount45)
        amount46 = Strings.Right(Space(12) & Mid(payrollRecord, 491, 8), 12)
        T42 += Val(amount46)
        TT42 += Val(amount46)
        amount47 = Strings.Right(Space(12) & Mid(payrollRecord, 473, 8), 12)
        T43 += Val(amount47)
        TT43 += Val(amount47)
        ' With timeFormat 1, the minutes field counts as hundredths of an hour. Otherwise it
        ' counts as sixtieths. So 40 and 30 give 40.30 or 40.50.
        If timeFormat = "1" Then
            numberArg = Val(amount09) + Val(amount10) / 100
            widthArg = 12
            NUMEROS(numberText, numberArg, widthArg)
            hoursText = numberText
        Else
            numberArg = Val(amount09) + Val(amount10) / 60
            widthArg = 12
            NUMEROS(numberText, numberArg, widthArg)
            hoursText = numberText
        End If
        ' Hours are priced at amount01 divided by hoursPerDay, which was set at label 3702. Normal
        ' is the hours at that rate. Double is amount11 at twice that rate. Triple is amount17
        ' minus double.
        numberArg = Val(hoursText) * (Val(amount01) / hoursPerDay)
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        normalHoursText = numberText
        numberArg = Val(amount11) * (Val(amount01) / hoursPerDay) * 2
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        doubleHoursText = numberText
        numberArg = Val(amount17) - Val(doubleHoursText)
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        tripleHoursText = numberText
        THNOR += Val(normalHoursText)
        THDOB += Val(doubleHoursText)
        THTRI += Val(tripleHoursText)
        TTHNOR += Val(normalHoursText)
        TTHDOB += Val(doubleHoursText)
        TTHTRI += Val(tripleHoursText)
5235:
        ' Summary mode skips the per-record columns and only moves on to the next record.
        If reportType = "T" Then GoTo 5236
        If concept = "01" Then column1 = Strings.Right(Space(12) & amount01, 12)
        If concept = "02" Then column1 = Strings.Right(Space(12) & amount02, 12)
        If concept = "03" Then column1 = Strings.Right(Space(12) & amount03, 12)
        If concept = "04" Then column1 = Strings.Right(Space(12) & amount04, 12)
        If concept = "05" Then column1 = Strings.Right(Space(12) & amount05, 12)
        If concept = "06" Then column1 = Strings.Right(Space(12) & amount06, 12)
        ' The three-column mode for 07 shows the amount, the same amount again, and twice the
        ' amount. For example: 150.00, 150.00 and 300.00.
        If (absenceMode1 = 1 Or absenceMode1 = 2) And (concept = "07") Then
            column1 = Strings.Right(Space(12) & amount07, 12)
            column2 = column1
            numberArg = Val(column1) * 2
            widthArg = 12
            NUMEROS(numberText, numberArg, widthArg)
            column3 = numberText
        Else
            column0 = ""
            column2 = ""
            column3 = ""
            If concept = "07" Then column1 = Strings.Right(Space(12) & amount07, 12)
            ' Concept 08 shows adjusted absences, net days and the raw hire and leave dates from
            ' this payroll record.
            If concept = "08" Then
                column1 = Strings.Right(Space(12) & valueText, 12)
                column2 = Strings.Right(Space(12) & netDaysText, 12)
                column3 = " " & entryDate
                column4 = " " & dateField
            Else
                column2 = ""
                column3 = ""
                column4 = ""
                ' Concept 09 shows the combined hours and the fields at 26 and 481.
                If concept = "09" Then
                    column1 = hoursText
                    column2 = Strings.Right(Space(12) & amount11, 12)
                    column3 = Strings.Right(Space(12) & amount12, 12)
                Else
                    column0 = ""
                    column2 = ""
                    column3 = ""
                    If (absenceMode = 1 Or absenceMode = 2) And (concept = "41") Then
                        column1 = Strings.Right(Space(12) & amount41, 12)
                        column2 = column1
                        numberArg = Val(column1) * 2
                        widthArg = 12
                        NUMEROS(numberText, numberArg, widthArg)
                        column3 = numberText
                    Else
                        column0 = ""
                        column2 = ""
                        column3 = ""
                        ' Concept 10 right-aligns its 8-character field in 9 characters and
                        ' appends .00, so it has the same 12-character width as the other columns.
                        If concept = "10" Then column1 = Strings.Right(Space(9) & amount10, 9) & ".00"
                        If concept = "11" Then column1 = Strings.Right(Space(12) & amount11, 12)
                        If concept = "12" Then column1 = Strings.Right(Space(12) & amount12, 12)
                        If concept = "13" Then column1 = Strings.Right(Space(12) & amount13, 12)
                        If concept = "14" Then column1 = Strings.Right(Space(12) & amount14, 12)
                        If concept = "15" Then column1 = Strings.Right(Space(12) & amount15, 12)
                        If concept = "16" Then column1 = Strings.Right(Space(12) & amount16, 12)
                        If concept = "17" Then column1 = Strings.Right(Space(12) & amount17, 12)
                        If concept = "18" Then column1 = Strings.Right(Space(12) & perception3, 12)
                        If concept = "19" Then column1 = Strings.Right(Space(12) & amount19, 12)
                        If concept = "20" Then column1 = Strings.Right(Space(12) & amount20, 12)
                        If concept = "21" Then column1 = Strings.Right(Space(12) & amount21, 12)
                        ' Concept 22 adds the amount in days and the net days, both divided by
                        ' dailyWage, using the same sums as at label 9590.
                        If concept = "22" Then
                            column1 = Strings.Right(Space(12) & amount22, 12)
                            numberArg = Val(amount22) / Val(dailyWage)
                            widthArg = 12
                            NUMEROS1(numberText, numberArg, widthArg)
                            column2 = numberText
                            numberArg = (Val(amount22) - Val(amount14)) / Val(dailyWage)
                            widthArg = 12
                            NUMEROS1(numberText, numberArg, widthArg)
                            column3 = numberText
                        End If
                        If concept = "23" Then column1 = Strings.Right(Space(12) & amount23, 12)
                        If concept = "24" Then column1 = Strings.Right(Space(12) & amount24, 12)
                        If concept = "25" Then column1 = Strings.Right(Space(12) & amount25, 12)
                        If concept = "26" Then column1 = Strings.Right(Space(12) & amount26, 12)
                        If concept = "27" Then column1 = Strings.Right(Space(12) & amount27, 12)
                        If concept = "28" Then column1 = Strings.Right(Space(12) & amount28, 12)
                        If concept = "29" Then column1 = Strings.Right(Space(12) & amount29, 12)
                        If concept = "30" Then column1 = Strings.Right(Space(12) & amount30, 12)
                        If concept = "31" Then column1 = Strings.Right(Space(12) & amount31, 12)
                        If concept = "32" Then column1 = Strings.Right(Space(12) & amount32, 12)
                        If concept = "33" Then column1 = Strings.Right(Space(12) & amount33, 12)
                        If concept = "34" Then column1 = Strings.Right(Space(12) & amount34, 12)
                        If concept = "35" Then column1 = Strings.Right(Space(12) & amount35, 12)
                        If concept = "36" Then column1 = Strings.Right(Space(12) & amount36, 12)
                        If concept = "37" Then column1 = Strings.Right(Space(12) & amount37, 12)
                        If concept = "38" Then column1 = Strings.Right(Space(12) & amount38, 12)
                        If concept = "39" Then column1 = Strings.Right(Space(12) & amount39, 12)
                        If concept = "40" Then column1 = Strings.Right(Space(12) & amount40, 12)
                        If concept = "41" Then column1 = Strings.Right(Space(12) & amount41, 12)
                        If concept = "42" Then column1 = Strings.Right(Space(12) & amount42, 12)
                        If concept = "43" Then column1 = Strings.Right(Space(12) & amount43, 12)
                        If concept = "44" Then column1 = Strings.Right(Space(12) & amount44, 12)
                        If concept = "45" Then column1 = Strings.Right(Space(12) & amount45, 12)
                        If concept = "46" Then column1 = Strings.Right(Space(12) & amount46, 12)
                        If concept = "47" Then column1 = Strings.Right(Space(12) & amount47, 12)
                        If concept = "48" Then column1 = Strings.Right(Space(12) & amount48, 12)
                        If concept = "49" Then column1 = Strings.Right(Space(12) & amount49, 12)
                        If concept = "50" Then column1 = Strings.Right(Space(12) & amount50, 12)
                        If concept = "51" Then column1 = Strings.Right(Space(12) & amount51, 12)
                        If concept = "52" Then column1 = Strings.Right(Space(12) & amount52, 12)
                        If concept = "53" Then column1 = Strings.Right(Space(12) & amount53, 12)
                    End If
                End If
            End If
        End If
52352:
        ' Outside the list modes, a line only advances lineCounter. It then passes through label
        ' 4000, which ends the run once the limit is passed.
        If reportMode = 1 Or reportMode = 3 Then GoTo 52351
5237:
        lineCounter = lineCounter + 1
        continuation = 2
        GoTo 4000
5238:
        GoTo 5236
52351:
        ' The detail line holds the department, shift, the two raw dates and the concept columns.
        ' Concept 09 adds a second line with normal, double and triple hours.
        List1.Items.Add(deptCode & "     " & shiftCode & "     " & startDateRaw & "    " & periodDate & Space(16) & column1 & column2 & column3 & column4)
        If concept = "09" Then
            List1.Items.Add(Space(30) & Space(16) & normalHoursText & doubleHoursText & tripleHoursText)
        End If
5236:
        ' ANT remembers this key for the change test at label 52101. R then moves to the next
        ' NOMAS record.
        ProgressBar1.Value = CInt(R)
        ANT = employeeKey
        lastName = employeeName
        printedCount = printedCount + 1
        R = R + 1
        GoTo 5200
18000:
        ' Prints one employee's subtotal. Every subtotal is formatted, and the one for the chosen
        ' concept fills the columns, using the same layout rules as the detail lines at label
        ' 5235.
        numberArg = D1
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subD1 = numberText
        numberArg = D2
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subD2 = numberText
        numberArg = D3
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subD3 = numberText
        numberArg = D4
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subD4 = numberText
        numberArg = T1
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT1 = numberText
        numberArg = T2
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT2 = numberText
        numberArg = T3
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT3 = numberText
        numberArg = T4
        widthArg = 12
        NUMEROS1(numberText, numberArg, widthArg)
        subT4 = numberText
        numberArg = NOVIT4
        widthArg = 12
        NUMEROS1(numberText, numberArg, widthArg)
        subNovit = numberText
        numberArg = T5
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT5 = numberText
        numberArg = T6
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT6 = numberText
        numberArg = T7
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT7 = numberText
        numberArg = T8
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT8 = numberText
        numberArg = T9
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT9 = numberText
        numberArg = T10
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT10 = numberText
        numberArg = T11
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT11 = numberText
        numberArg = T12
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT12 = numberText
        numberArg = T13
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT13 = numberText
        numberArg = T14
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT14 = numberText
        numberArg = T15
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT15 = numberText
        numberArg = T16
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT16 = numberText
        numberArg = T17
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT17 = numberText
        numberArg = T18
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT18 = numberText
        numberArg = T19
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT19 = numberText
        numberArg = T20
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT20 = numberText
        numberArg = T21
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT21 = numberText
        numberArg = T22
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT22 = numberText
        numberArg = T23
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT23 = numberText
        numberArg = T24
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT24 = numberText
        numberArg = T25
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT25 = numberText
        numberArg = T26
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT26 = numberText
        numberArg = T27
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT27 = numberText
        numberArg = T28
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT28 = numberText
        numberArg = T29
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT29 = numberText
        numberArg = T30
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT30 = numberText
        numberArg = T31
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT31 = numberText
        numberArg = T32
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT32 = numberText
        numberArg = T33
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT33 = numberText
        numberArg = T34
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT34 = numberText
        numberArg = T35
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT35 = numberText
        numberArg = T36
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT36 = numberText
        numberArg = T37
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT37 = numberText
        numberArg = T38
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT38 = numberText
        numberArg = T39
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT39 = numberText
        numberArg = T40
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT40 = numberText
        numberArg = T41
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT41 = numberText
        numberArg = T42
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT42 = numberText
        numberArg = T43
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT43 = numberText
        numberArg = T44
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT44 = numberText
        numberArg = T45
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT45 = numberText
        numberArg = T46
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT46 = numberText
        numberArg = T47
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT47 = numberText
        numberArg = T48
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT48 = numberText
        numberArg = T49
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subT49 = numberText
        numberArg = THNOR
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subNormal = numberText
        numberArg = THDOB
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subDouble = numberText
        numberArg = THTRI
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        subTriple = numberText
        ' Chooses the subtotal by concept in the same order as the detail lines. Concept 10 uses
        ' subT6 here without adding .00.
        If concept = "01" Then column1 = subD1
        If concept = "02" Then column1 = subD2
        If concept = "03" Then column1 = subD3
        If concept = "04" Then column1 = subD4
        If concept = "05" Then column1 = subT1
        If concept = "06" Then column1 = subT2
        If (absenceMode1 = 1 Or absenceMode1 = 2) And (concept = "07") Then
            column1 = subT3
            column2 = column1
            numberArg = Val(column1) * 2
            widthArg = 12
            NUMEROS(numberText, numberArg, widthArg)
            column3 = numberText
        Else
            column0 = ""
            column2 = ""
            column3 = ""
            If concept = "07" Then column1 = subT3
            If concept = "08" Then
                column1 = subT4
                column2 = subNovit
                column3 = ""
                column4 = ""
            Else
                column2 = ""
                column3 = ""
                column4 = ""
                ' For concept 09, the subtotal hours are rebuilt from the hour and minute
                ' subtotals using the same timeFormat rule as for each record.
                If timeFormat = "1" Then
                    numberArg = Val(subT5) + Val(subT6) / 100
                    widthArg = 12
                    NUMEROS(numberText, numberArg, widthArg)
                    hoursText = numberText
                Else
                    numberArg = Val(subT5) + Val(subT6) / 60
                    widthArg = 12
                    NUMEROS(numberText, numberArg, widthArg)
                    hoursText = numberText
                End If
                If concept = "09" Then
                    column1 = hoursText
                    column2 = subT7
                    column3 = subT8
                Else
                    column0 = ""
                    column2 = ""
                    column3 = ""
                    If (absenceMode = 1 Or absenceMode = 2) And (concept = "41") Then
                        column1 = subT37
                        column2 = column1
                        numberArg = Val(column1) * 2
                        widthArg = 12
                        NUMEROS(numberText, numberArg, widthArg)
                        column3 = numberText
                    Else
                        column0 = ""
                        column2 = ""
                        column3 = ""
                        If concept = "10" Then column1 = subT6
                        If concept = "11" Then column1 = subT7
                        If concept = "12" Then column1 = subT8
                        If concept = "13" Then column1 = subT9
                        If concept = "14" Then column1 = subT10
                        If concept = "15" Then column1 = subT11
                        If concept = "16" Then column1 = subT12
                        If concept = "17" Then column1 = subT13
                        If concept = "18" Then column1 = subT14
                        If concept = "19" Then column1 = subT15
                        If concept = "20" Then column1 = subT16
                        If concept = "21" Then column1 = subT17
                        If concept = "22" Then
                            column1 = subT18
                            numberArg = daysSubtotal
                            widthArg = 12
                            NUMEROS1(numberText, numberArg, widthArg)
                            column2 = numberText
                            numberArg = netDaysSubtotal
                            widthArg = 12
                            NUMEROS1(numberText, numberArg, widthArg)
                            column3 = numberText
                        End If
                        If concept = "23" Then column1 = subT19
                        If concept = "24" Then column1 = subT20
                        If concept = "25" Then column1 = subT21
                        If concept = "26" Then column1 = subT22
                        If concept = "27" Then column1 = subT23
                        If concept = "28" Then column1 = subT24
                        If concept = "29" Then column1 = subT25
                        If concept = "30" Then column1 = subT26
                        If concept = "31" Then column1 = subT27
                        If concept = "32" Then column1 = subT28
                        If concept = "33" Then column1 = subT29
                        If concept = "34" Then column1 = subT30
                        If concept = "35" Then column1 = subT31
                        If concept = "36" Then column1 = subT32
                        If concept = "37" Then column1 = subT33
                        If concept = "38" Then column1 = subT34
                        If concept = "39" Then column1 = subT35
                        If concept = "40" Then column1 = subT36
                        If concept = "41" Then column1 = subT37
                        If concept = "42" Then column1 = subT38
                        If concept = "43" Then column1 = subT39
                        If concept = "44" Then column1 = subT40
                        If concept = "45" Then column1 = subT41
                        If concept = "46" Then column1 = subT42
                        If concept = "47" Then column1 = subT43
                        If concept = "48" Then column1 = subT44
                        If concept = "49" Then column1 = subT45
                        If concept = "50" Then column1 = subT46
                        If concept = "51" Then column1 = subT47
                        If concept = "52" Then column1 = subT48
                        If concept = "53" Then column1 = subT49
                    End If
                End If
            End If
        End If
180012:
        ' A subtotal whose three columns are all zero is not listed and does not count toward the
        ' line limit.
        If Val(column1) = 0 And Val(column2) = 0 And Val(column3) = 0 Then GoTo 18003
        ' In summary mode the line carries the employee key and name. Otherwise it is labelled
        ' SUB-TOTAL.
        If reportType <> "T" Then GoTo 18002
18001:
        If reportMode = 1 Or reportMode = 3 Then GoTo 180011
18004:
        lineCounter = lineCounter + 1
        continuation = 4
        GoTo 4000
18005:
        GoTo 18003
180011:
        ' For these five concepts the line adds extraValue and extraValue2 from the employee
        ' record. extraValue is also summed for the grand total line.
        If concept = "43" Or concept = "39" Or concept = "40" Or concept = "35" Or concept = "42" Then
            List1.Items.Add(Mid(employeeRecord, 1, 4) & " " & employeeName & "    " & column1 & column2 & column3 & "    " & extraValue & "    " & extraValue2)
            extraTotal += Val(extraValue)
        Else
            List1.Items.Add(Mid(employeeRecord, 1, 4) & " " & employeeName & "    " & column1 & column2 & column3)
        End If
        If concept = "09" Then
            List1.Items.Add(Space(30) & Space(16) & subNormal & subDouble & subTriple)
        End If
        GoTo 18003
18002:
        If reportMode = 1 Or reportMode = 3 Then GoTo 180021
18006:
        lineCounter = lineCounter + 1
        continuation = 6
        GoTo 4000
18007:
        GoTo 18003
180021:
        If concept = "43" Or concept = "39" Or concept = "40" Or concept = "35" Or concept = "42" Then
            List1.Items.Add("     SUB-TOTAL " & Space(31) & column1 & column2 & column3 & "    " & extraValue & "    " & extraValue2)
            extraTotal += Val(extraValue)
        Else
            List1.Items.Add("     SUB-TOTAL " & Space(31) & column1 & column2 & column3)
        End If
        If concept = "09" Then
            List1.Items.Add(Space(30) & Space(16) & subNormal & subDouble & subTriple)
        End If
18003:
        ' In mode 3 with concept 43, the last eight characters of the subtotal go into positions
        ' 227 to 234 of the employee record. The record is written back at recordNumber, the
        ' position the lookup at label 3690 last reached.
        If reportMode = 3 Then
            If concept = "43" Then
                Mid(employeeRecord, 227, 8) = Strings.Right(column1, 8)
                FilePut(2, employeeRecord, CLng(recordNumber), True)
            End If
        End If
        ' Clears every per-employee sum so the next employee starts from zero. The grand totals
        ' are left as they are.
        daysSubtotal = 0
        netDaysSubtotal = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        T10 = 0
        D1 = 0
        D2 = 0
        D3 = 0
        D4 = 0
        netDays = 0
        NOVIT4 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        T23 = 0
        T24 = 0
        T25 = 0
        T26 = 0
        T27 = 0
        T28 = 0
        T29 = 0
        T30 = 0
        T31 = 0
        T32 = 0
        T33 = 0
        T34 = 0
        T35 = 0
        T36 = 0
        T37 = 0
        T38 = 0
        T39 = 0
        T40 = 0
        T41 = 0
        T42 = 0
        T43 = 0
        T44 = 0
        T45 = 0
        T46 = 0
        T47 = 0
        T48 = 0
        T49 = 0
        THNOR = 0
        THDOB = 0
        THTRI = 0
        ' totalReturn chooses the way back: 1 goes on to the grand total, and 2 goes to the next
        ' employee's lookup.
        If totalReturn = 1 Then GoTo 5202
        If totalReturn = 2 Then GoTo 5211
18500:
        ' Prints the grand total. It uses the same column rules as the subtotal, applied to the TT
        ' and DD sums, daysTotal and netDaysTotal.
        numberArg = DD1
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totDD1 = numberText
        numberArg = DD2
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totDD2 = numberText
        numberArg = DD3
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totDD3 = numberText
        numberArg = DD4
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totDD4 = numberText
        numberArg = TT1
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT1 = numberText
        numberArg = TT2
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT2 = numberText
        numberArg = TT3
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT3 = numberText
        numberArg = TT4
        widthArg = 12
        NUMEROS1(numberText, numberArg, widthArg)
        totTT4 = numberText
        numberArg = NOVITT4
        widthArg = 12
        NUMEROS1(numberText, numberArg, widthArg)
        totNovit = numberText
        numberArg = TT5
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT5 = numberText
        numberArg = TT6
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT6 = numberText
        numberArg = TT7
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT7 = numberText
        numberArg = TT8
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT8 = numberText
        numberArg = TT9
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT9 = numberText
        numberArg = TT10
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT10 = numberText
        numberArg = TT11
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT11 = numberText
        numberArg = TT12
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT12 = numberText
        numberArg = TT13
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT13 = numberText
        numberArg = TT14
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT14 = numberText
        numberArg = TT15
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT15 = numberText
        numberArg = TT16
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT16 = numberText
        numberArg = totalT17
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT17 = numberText
        numberArg = TT18
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT18 = numberText
        numberArg = TT19
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT19 = numberText
        numberArg = TT20
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT20 = numberText
        numberArg = TT21
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT21 = numberText
        numberArg = TT22
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT22 = numberText
        numberArg = TT23
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT23 = numberText
        numberArg = TT24
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT24 = numberText
        numberArg = TT25
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT25 = numberText
        numberArg = TT26
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT26 = numberText
        numberArg = TT27
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT27 = numberText
        numberArg = TT28
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT28 = numberText
        numberArg = TT29
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT29 = numberText
        numberArg = TT30
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT30 = numberText
        numberArg = TT31
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT31 = numberText
        numberArg = TT32
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT32 = numberText
        numberArg = TT33
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT33 = numberText
        numberArg = TT34
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT34 = numberText
        numberArg = TT35
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT35 = numberText
        numberArg = TT36
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT36 = numberText
        numberArg = TT37
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT37 = numberText
        numberArg = TT38
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT38 = numberText
        numberArg = TT39
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT39 = numberText
        numberArg = TT40
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT40 = numberText
        numberArg = TT41
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT41 = numberText
        numberArg = TT42
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT42 = numberText
        numberArg = TT43
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT43 = numberText
        numberArg = TT44
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT44 = numberText
        numberArg = TT45
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT45 = numberText
        numberArg = TT46
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT46 = numberText
        numberArg = TT47
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT47 = numberText
        numberArg = TT48
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT48 = numberText
        numberArg = TT49
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTT49 = numberText
        numberArg = TTHNOR
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totNormal = numberText
        numberArg = TTHDOB
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totDouble = numberText
        numberArg = TTHTRI
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        totTriple = numberText
        If concept = "01" Then column1 = totDD1
        If concept = "02" Then column1 = totDD2
        If concept = "03" Then column1 = totDD3
        If concept = "04" Then column1 = totDD4
        If concept = "05" Then column1 = totTT1
        If concept = "06" Then column1 = totTT2
        If (absenceMode1 = 1 Or absenceMode1 = 2) And (concept = "07") Then
            column1 = totTT3
            column2 = column1
            numberArg = Val(column1) * 2
            widthArg = 12
            NUMEROS(numberText, numberArg, widthArg)
            column3 = numberText
        Else
            column0 = ""
            column2 = ""
            column3 = ""
            If concept = "07" Then column1 = totTT3
            If concept = "08" Then
                column1 = totTT4
                column2 = totNovit
            Else
                column2 = ""
                ' The combined grand-total hours follow the same timeFormat rule as the subtotal.
                If timeFormat = "1" Then
                    numberArg = Val(totTT5) + Val(totTT6) / 100
                    widthArg = 12
                    NUMEROS(numberText, numberArg, widthArg)
                    hoursText = numberText
                Else
                    numberArg = Val(totTT5) + Val(totTT6) / 60
                    widthArg = 12
                    NUMEROS(numberText, numberArg, widthArg)
                    hoursText = numberText
                End If
                If concept = "09" Then
                    column1 = hoursText
                    column2 = totTT7
                    column3 = totTT8
                Else
                    column0 = ""
                    column0 = ""
                    column3 = ""
                    If (absenceMode = 1 Or absenceMode = 2) And (concept = "41") Then
                        column1 = totTT37
                        column2 = column1
                        numberArg = Val(column1) * 2
                        widthArg = 12
                        NUMEROS(numberText, numberArg, widthArg)
                        column3 = numberText
                    Else
                        column0 = ""
                        column2 = ""
                        column3 = ""
                        If concept = "10" Then column1 = totTT6
                        If concept = "11" Then column1 = totTT7
                        If concept = "12" Then column1 = totTT8
                        If concept = "13" Then column1 = totTT9
                        If concept = "14" Then column1 = totTT10
                        If concept = "15" Then column1 = totTT11
                        If concept = "16" Then column1 = totTT12
                        If concept = "17" Then column1 = totTT13
                        If concept = "18" Then column1 = totTT14
                        If concept = "19" Then column1 = totTT15
                        If concept = "20" Then column1 = totTT16
                        If concept = "21" Then column1 = totTT17
                        If concept = "22" Then
                            column1 = totTT18
                            numberArg = daysTotal
                            widthArg = 12
                            NUMEROS1(numberText, numberArg, widthArg)
                            column2 = numberText
                            numberArg = netDaysTotal
                            widthArg = 12
                            NUMEROS1(numberText, numberArg, widthArg)
                            column3 = numberText
                        End If
                        If concept = "23" Then column1 = totTT19
                        If concept = "24" Then column1 = totTT20
                        If concept = "25" Then column1 = totTT21
                        If concept = "26" Then column1 = totTT22
                        If concept = "27" Then column1 = totTT23
                        If concept = "28" Then column1 = totTT24
                        If concept = "29" Then column1 = totTT25
                        If concept = "30" Then column1 = totTT26
                        If concept = "31" Then column1 = totTT27
                        If concept = "32" Then column1 = totTT28
                        If concept = "33" Then column1 = totTT29
                        If concept = "34" Then column1 = totTT30
                        If concept = "35" Then column1 = totTT31
                        If concept = "36" Then column1 = totTT32
                        If concept = "37" Then column1 = totTT33
                        If concept = "38" Then column1 = totTT34
                        If concept = "39" Then column1 = totTT35
                        If concept = "40" Then column1 = totTT36
                        If concept = "41" Then column1 = totTT37
                        If concept = "42" Then column1 = totTT38
                        If concept = "43" Then column1 = totTT39
                        If concept = "44" Then column1 = totTT40
                        If concept = "45" Then column1 = totTT41
                        If concept = "46" Then column1 = totTT42
                        If concept = "47" Then column1 = totTT43
                        If concept = "48" Then column1 = totTT44
                        If concept = "49" Then column1 = totTT45
                        If concept = "50" Then column1 = totTT46
                        If concept = "51" Then column1 = totTT47
                        If concept = "52" Then column1 = totTT48
                        If concept = "53" Then column1 = totTT49
                    End If
                End If
            End If
        End If
18503:
        ' An all-zero grand total prints nothing, and the run goes to cleanup.
        If Val(column1) = 0 And Val(column2) = 0 And Val(column3) = 0 Then GoTo 18502
        If reportMode = 1 Or reportMode = 3 Then GoTo 18501
        lineCounter = lineCounter + 1
        continuation = 7
        GoTo 4000
18008:
18009:
18010:
        GoTo 18502
18501:
        ' The total follows a blank line. For the five extra-value concepts it also shows the
        ' summed extraTotal.
        List1.Items.Add(Space(80))
        numberArg = extraTotal
        widthArg = 12
        NUMEROS(numberText, numberArg, widthArg)
        extraTotalText = numberText
        If concept = "43" Or concept = "39" Or concept = "40" Or concept = "35" Or concept = "42" Then
            List1.Items.Add("     TOTAL " & Space(35) & column1 & column2 & column3 & extraTotalText)
        Else
            List1.Items.Add("     TOTAL " & Space(35) & column1 & column2 & column3)
        End If
        If concept = "09" Then
            List1.Items.Add(Space(30) & Space(16) & totNormal & totDouble & totTriple)
        End If
18502:
        GoTo 5203
19000:
        ' Searches the departments from the first record for lookupDept and returns at label
        ' 19001. If none matches, deptPayType keeps its earlier value.
        departmentIndex = 1
        GoTo 20040
19001:
        payType = Val(deptPayType)
        ' If Combo5 is N, absences stay as read. Otherwise they are scaled by pay type. Types 4, 5
        ' and 6 use 7 divided by payType, so 2 absences at type 5 give 2.8. Types 13 and 15 use 15
        ' divided by payType, so 2 at type 13 give about 2.31. Any other type leaves
        ' adjustedAbsences at its previous value.
        If Combo5.Text = "N" Then
            adjustedAbsences = absenceDays
        Else
19010:
            If payType = 4 Or payType = 6 Or payType = 5 Then
                adjustedAbsences = 7 / payType * absenceDays
            End If
19020:
            If payType = 10 Then
                adjustedAbsences = 10 / payType * absenceDays
            End If
19030:
            If payType = 13 Or payType = 15 Then
                adjustedAbsences = 15 / payType * absenceDays
            End If
        End If
19040:
        GoTo 5214
20040:
        ' Running past the last department sets departmentMissing and still returns to label
        ' 19001.
        If departmentIndex > LOF(4) / 150 Then
            departmentMissing = 1
            GoTo 19001
        End If
20050:
        FileGet(4, departmentRecord, CLng(departmentIndex), True)
20070:
        If Mid(departmentRecord, 4, 2) <> lookupDept Then GoTo 20110
20080:
        deptPayType = Mid(departmentRecord, 132, 2)
        departmentMissing = 0
        GoTo 19001
20110:
        departmentIndex = departmentIndex + 1
        GoTo 20040
4250:
        ' Both branches close all files and delete NOMAS before leaving through label 16000.
        If reportMode = 2 Then
            FileClose()
            Kill(La400.Text & "NOMAS" & companyCode & ".TXT")
            GoTo 16000
        End If
        FileClose()
        Kill(La400.Text & "NOMAS" & companyCode & ".TXT")
        GoTo 16000
3690:
        ' Binary search of the employee file by four-character key, which only works if the file
        ' is sorted by that key. The probe starts at the last record with a step equal to the
        ' record count. Each pass halves the step and moves by it, rounded. A step below 0.01 ends
        ' with notFound. With 8 records and the key at record 3, the probes are 8, 4, 2, 3.
        recordNumber = LOF(2) / 600
        searchStep = recordNumber
        Do
3700:
            If recordNumber < 1 Then recordNumber = 1
            If recordNumber > LOF(2) / 600 Then
                notFound = 1
                GoTo 5213
            End If
            FileGet(2, employeeRecord, CLng(recordNumber), True)
            ' The step test comes after the read, so the final probe is still read before the
            ' search gives up.
            If searchStep < 0.01 Then
                notFound = 1
                GoTo 5213
            End If
            searchStep = searchStep / 2
            foundKey = Mid(employeeRecord, 1, 4)
            foundKey2 = Mid(employeeRecord, 1, 4)
            If foundKey > searchKey Then
                recordNumber = Int(recordNumber - searchStep + 0.5)
            ElseIf foundKey < searchKey Then
                recordNumber = Int(recordNumber + searchStep + 0.5)
            Else
                Exit Do
            End If
        Loop
        indexValue = recordNumber
        ' The name joins 22 characters from 6 and 15 from 127, making the 37 characters that also
        ' give the blank name its width. Each $ becomes a space.
        nameText = Mid(employeeRecord, 6, 22) & Mid(employeeRecord, 127, 15)
        For charIndex = 1 To Len(nameText)
            If Mid(nameText, CInt(charIndex), 1) = "$" Then Mid(nameText, CInt(charIndex), 1) = " "
        Next charIndex
        employeeName = nameText
        ' The master dates are taken here. The nonzero dates in the payroll record replace them at
        ' label 5212.
        hireDate = Mid(employeeRecord, 73, 6)
        leaveDateText = Mid(employeeRecord, 117, 6)
        ' Only concepts 43, 35, 39, 40 and 42 read extra values from the employee record for the
        ' subtotal line. For any other concept, extraValue is cleared.
        If concept = "43" Then
            extraValue = Mid(employeeRecord, 227, 8)
            extraValue2 = Mid(employeeRecord, 235, 8)
        ElseIf concept = "35" Then
            extraValue = Mid(employeeRecord, 187, 8)
            extraValue2 = ""
        ElseIf concept = "39" Then
            extraValue = Mid(employeeRecord, 195, 8)
            extraValue2 = ""
        ElseIf concept = "40" Then
            extraValue = Mid(employeeRecord, 211, 8)
            extraValue2 = ""
        ElseIf concept = "42" Then
            extraValue = Mid(employeeRecord, 187, 8)
            extraValue2 = ""
        Else
            extraValue = ""
        End If
3702:
        ' hoursPerDay comes from two-digit hours and minutes, so 07 and 30 give 7.5. The value is
        ' capped at 8.
        hoursPart = Val(Mid(employeeRecord, 157, 2))
        minutesPart = Val(Mid(employeeRecord, 159, 2))
        hoursPerDay = hoursPart + minutesPart / 60
        If hoursPerDay > 8 Then hoursPerDay = 8
        ' In the list modes, the key and name form a heading line. Mode 2 counts the line instead,
        ' and continuation 10 brings it back through label 3701.
        If reportType = "T" Then GoTo 5213
        If reportMode <> 2 Then GoTo 3703
        lineCounter = lineCounter + 1
        continuation = 10
        GoTo 4000
3701:
        GoTo 5213
3703:
        List1.Items.Add(Mid(employeeRecord, 1, 4) & " " & employeeName)
        GoTo 5213
4000:
        ' Line-limit check shared by every print step. Within the limit, continuation routes back
        ' to the caller. Past it, label 55 prepares a resume and the run ends.
        If lineCounter > maxLines Then GoTo 55
4001:
        If continuation = 1 Then GoTo 5237
        If continuation = 2 Then GoTo 5238
        If continuation = 3 Then GoTo 18004
        If continuation = 4 Then GoTo 18005
        If continuation = 5 Then GoTo 18006
        If continuation = 6 Then GoTo 18007
        If continuation = 7 Then GoTo 18008
        If continuation = 8 Then GoTo 18009
        If continuation = 10 Then GoTo 3701
55:
        ' Sets the state for the next call before stopping. Continuations 6 and 10 step R back so
        ' the unfinished record is read again after label 9000 adds one. Setting s to 0 reruns the
        ' first-record path. LAVE at 1 skips a repeated lookup.
        If continuation = 6 Then
            R = R - 1
            s = 0
        End If
        If continuation = 10 Then
            R = R - 1
            s = 0
            LAVE = 1
        End If
        If continuation = 2 Then
            s = 0
            LAVE = 1
        End If
15000:
        ' Closes all files but leaves NOMAS in place for a resumed run.
        FileClose()
16000:
        ' Common exit. It hides the progress bar and deletes the marker if one exists, which lets
        ' a waiting run continue past label 1.
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro541" & companyCode & ".txt") <> "" Then
            Kill(La400.Text & "duro541" & companyCode & ".txt")
        End If
11112:
    End Sub
End Class
