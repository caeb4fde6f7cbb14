' Builds a catalogue of pay records, grouped by period and department, for the date range in
' Combo1 and Combo2 and for the department, group or employee chosen in Text2, Text3 and Text4. It
' runs as a PrintPage handler and is driven by numbered labels and GoTo jumps. The two department
' scans use ND2 and VUELTA as return addresses. On its first call it copies the matching NOM
' records into NOMAS and calls CLASIFICAR, then walks NOMAS and writes each group's totals and a
' grand total. RECORD1.TXT picks the output: the printed page, List1 with the caption labels, or a
' CATALOGO text file. Each call holds a per-company duro322 marker file and deletes it when the
' call ends.
Imports System.Drawing.Printing
Imports System.Convert
Imports ADODB

Partial Public Class duro32
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' REC, HH, TIF and HULE are not declared in this routine, so their values survive between
    ''' calls. That is how the read position, the page number, the grand net total and the "filter
    ''' already done" flag carry from one page to the next.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As PrintPageEventArgs)
        Dim MCIA, FECHA, AR1, MOLD As String
        Dim Dep0, Dep1, Dep2, Dep3, Dep4, Dep5, Dep6 As String
        Dim Per0, Per1, Per2, Per3, Per4, Per5 As String
        Dim nego0, nego1, nego2, nego3, g0, FEDIA, pp, NUMERO2, NUMERO, gg1 As String
        Dim yiu0, yiu1, L55, Mascard, Mascard1, aclar, fefin, pue001, mesaum As String
        Dim INCDESP, imp, PPOO, PPPO, TMCA, MCA, MODO, TIPONOM, TE, fuentet, DEPTO, ASI As String
        Dim no1, no, FEINI, finck, fin, xwz, uvu0 As String
        Dim pue, pue02, pue2, pue3, pue4, pue5, pue6, pue7, psumd, pue9, pue10, pue11 As String
        Dim pue12, pue13, pue14, pue15, pue16, pue17, pue18, pue19, pue20, pue21, pue22, pue23 As String
        Dim pue24, pue25, REPU, pue26, zVUOPIN, zSUBPIN, zSUBP, zVUOCO, uu11, uu12, uu5 As String
        Dim pue27, peke, pue28, pue30, pue31, pue32, pue33, pue41, pue42, pue43, pue44, pue45, pue34, puePR As String
        Dim pue40, acu, pue39, fe2, fin2, fe1, fin1, RECI, pue37, pue36 As String
        Dim dept2, masa1, NOMDEP, nipo, DEPNOM, DEPNOM2, freco, ffafa, pue03, pue04, pue4k, ya2 As String
        Dim cNETO, cTOTAL, cTEMZ, cREPU, cPUE4, cPUE12, cPUE13, cPUE14, cPUE5, cPUE11, cPUE6, cPUE7 As String
        Dim cPUE16, cUU11, cPUE15, cIMSS, cPUE30, cIMP3, cPSUMD, cPUE24, cPUE26, cPUEPR, cPUE9 As String
        Dim cTIFKO, cIMPO, cEBN, cVUOPIN, cSUBPIN, cFONACOT, cVUPRIN, cRECI, cDED, cTIF As String
        Dim Y, ERRFECHA As Double
        Dim LI01, LI02, LI03, LI04, COL1, LI1, LI2, TAR, AR, NEGR As Double
        Dim MOLD2, ISR, LI015, NEGR10, TAMMEN, LI08 As Double
        Dim LIFIN, LI010, NEG10 As Single
        Dim SALE1 As Object
        Dim DEPAR, LEEHOJA, NDEP As Double
        Dim ND, ND2, RN, RE, RF1, RF2, RNOM, NOEXISTE As Double
        Dim Recc, RA, RH, RZZ, RF11, X, dia, mes1, CUANT As Double
        Dim NRECOR, CUA, NTE, X1, ffg, X2, NPAG, REV, NL, RF, HAYANT As Double
        Dim VUELTA, apo, paco, NUMERO1, bok, boko, GOC, PEP, NON, ItaS, INCR, MARCA, LIN As Double
        Dim TEMZ, TPUE32, TREPU, TPUE4, TPUE12, TPUE13, TPUE14, TPUE5, TPUE11, TPUE6, TPUE7, TPUE16 As Double
        Dim TUU11, TIMPO, TOTEBN, TPU, TPUE30, TSAL, TPUE25, TPSUMD, TPUE24, TPUE26, TPUEPR, TPUE9 As Double
        Dim TOTRECI, TPUE33, TPUE15, TIMSS, Timp3, PPRINCI, TOTDED, TNETO As Double
        Dim TVUOPIN, TSUBPIN, FONACOT, TOTDEP, TIFKO, TPUE44, TPUE45, VUPRIN As Double

        ' MCIA is the company code. Every company file name below ends with it, and the code is
        ' read again from MCIA.TXT further down.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)

        ' Probe for another user. It writes, deletes and renames the company's errorred files five
        ' times, and any file error jumps to 11111 and leaves the routine. This handler stays in
        ' force for the rest of the routine, so a later runtime error also ends at the same
        ' message; once the duro322 marker is made, it passes through 11113, which removes it.
        On Error GoTo 11111
        ' a20 holds a five-character record that matches the record length of 5 used by the probe
        ' files.
        Dim a20 As New String(" "c, 5)
        a20 = "Error"
        For Y = 1 To 5
            FileOpen(1, La400.Text & "errorred" & MCIA & ".txt", OpenMode.Random, , , 5)
            FilePut(1, a20, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & MCIA & ".txt", OpenMode.Random, , , 5)
            FilePut(1, a20, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & MCIA & ".txt")
            Rename(La400.Text & "errorred1" & MCIA & ".txt", La400.Text & "errorred" & MCIA & ".txt")
        Next Y
        ' All five rounds succeeded, so no other session holds these files. The routine goes on to
        ' wait for the marker.
        FileClose()
        GoTo 1
11113:
        ' Reached only through the error handler once the marker exists. It closes every open file
        ' and removes the marker, then falls through to the busy message.
        FileClose()
        If Dir(La400.Text & "duro322" & MCIA & ".txt") <> "" Then Kill(La400.Text & "duro322" & MCIA & ".txt")
11111:
        ' Every error path ends with this message and leaves through label 11112 without drawing
        ' anything.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Spins until no duro322 file exists for this company, then creates one. The file is
        ' removed again at 1187, or at 11113 on an error.
        If Dir(La400.Text & "duro322" & MCIA & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro322" & MCIA & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, an error deletes the marker before the message is shown, so a failed run
        ' does not block the next one.
        On Error GoTo 11113
        ' FECHAS sets ERRFECHA to a nonzero value for a bad date. The combo's text is then
        ' selected for retyping, and the marker is removed before the early exit.
        FECHA = Combo1.Text
        Call FECHAS(FECHA, ERRFECHA)
        If ERRFECHA = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro322" & MCIA & ".txt")
            Exit Sub
        End If

12:
        ' The end date gets the same check. Both dates are validated before any file is opened.
        FECHA = Combo2.Text
        Call FECHAS(FECHA, ERRFECHA)
        If ERRFECHA = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro322" & MCIA & ".txt")
            Exit Sub
        End If

20:
        ' Clears the on-screen list and the caption labels, so a run shows only its own rows.
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        Dim MSTNOM As New String(" "c, 600)
        Dim a2 As New String(" "c, 600)
        Dim a3 As New String(" "c, 150)
        Dim NOMAS As New String(" "c, 600)

        Dim MSTDEP As New String(" "c, 84)
        Dim a5 As New String(" "c, 84)
        Dim CIAC As New String(" "c, 325)

        ' LINEAS.TXT holds numbers in a fixed order, and every value must be read to reach the
        ' later ones. LIFIN is the limit compared with LIN, LI2 is the count of blank rows at the
        ' top of a page, AR is the width of the left padding, and NEGR selects bold.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LI01)
        Input(1, LI02)
        Input(1, LI03)
        Input(1, LI04)
        Input(1, LIFIN)
        Input(1, COL1)
        Input(1, LI1)
        Input(1, LI2)
        Input(1, TAR)
        Input(1, AR)
        ' AR1 prefixes every drawn line. For example, AR = 4 gives four spaces in front of each
        ' row.
        AR1 = Space(CInt(AR))
        Input(1, NEGR)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, MOLD)
        FileClose(1)

        ' From FONTS.TXT only NEG10 is used, as the font size. The other values are read to keep
        ' the file's order.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, MOLD2)
        Input(1, ISR)
        Input(1, LI015)
        Input(1, LI010)
        Input(1, NEG10)
        Input(1, NEGR10)
        Input(1, TAMMEN)
        Input(1, LI08)
        FileClose(1)

        Dim printFont As Font
        Dim xpos As Single
        Dim ypos As Single
        Dim rowheight As Single

        ' ypos is passed as the x argument of DrawString, so it sets the left edge of the text:
        ' the left margin minus 100. yrow carries the vertical position.
        xpos = e1.MarginBounds.Left
        ypos = e1.MarginBounds.Left - 100

        If NEGR = 0 Then
            printFont = New Font(MOLD, NEG10)
        Else
            printFont = New Font(MOLD, NEG10, FontStyle.Bold)
        End If

        ' rowheight is added to yrow before each drawn line. yrow starts one row below the top of
        ' the page.
        rowheight = printFont.GetHeight(e1.Graphics)

        Dim yrow As Single
        yrow = printFont.GetHeight(e1.Graphics)

        Dim SALE As Double
        ' SALE and SALE1 choose caption text further down: 0 or 3 gives PENSION, and any other
        ' value gives F.AHORRO.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, SALE)
        FileClose(1)

        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, SALE1)
        FileClose(1)

30:
31:
        ' A nonzero DEPAR switches to group selection. In that mode Text2 names a group number,
        ' and every department whose record carries that number is included.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, DEPAR)
        FileClose(1)

34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, LEEHOJA)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
70:
        ' Record 1 of DEDUCA holds seven 9-character captions at a 12-character stride (positions
        ' 1, 13, 25 through 73). These captions head the deduction columns.
        FileOpen(1, La400.Text & "DEDUCA" & MCIA & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, a5, 1, True)
        FileClose()
        Dep0 = Mid(a5, 1, 9)
        Dep1 = Mid(a5, 13, 9)
        Dep2 = Mid(a5, 25, 9)
        Dep3 = Mid(a5, 37, 9)
        Dep4 = Mid(a5, 49, 9)
        Dep5 = Mid(a5, 61, 9)
        Dep6 = Mid(a5, 73, 9)

        FileClose(1)

92:
        ' PERCEA uses the same layout for six captions, which head the perception columns.
        FileOpen(1, La400.Text & "PERCEA" & MCIA & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, MSTDEP, 1, True)

        FileClose()
        Per0 = Mid(MSTDEP, 1, 9)
        Per1 = Mid(MSTDEP, 13, 9)
        Per2 = Mid(MSTDEP, 25, 9)
        Per3 = Mid(MSTDEP, 37, 9)
        Per4 = Mid(MSTDEP, 49, 9)
        Per5 = Mid(MSTDEP, 61, 9)
        FileClose(1)

100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        NDEP = 1
        Dim Dept(100) As String
150:
        ' The first 40 characters of the CIA record (nego0) are printed as the first text line of
        ' every page, under the blank rows.
        FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CIAC, 1, True)
        nego0 = Strings.Left(CIAC, 255)
        FileClose(1)
155:
        nego1 = Mid(nego0, 58, 15)
        nego2 = Mid(nego0, 86, 15)
        nego3 = Mid(nego0, 114, 15)
        nego0 = Mid(nego0, 1, 40)
        FileClose(1)
        g0 = "0000000000"
130:
        ' The last two characters of FEDIA choose the NOM file opened below. For example, a FEDIA
        ' ending in 07 opens "NOM07" & MCIA & ".TXT".
        FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        Input(1, FEDIA)
        FileClose(1)
140:
        FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)

        ' MSTDEP has 150-character records. Characters 4-5 hold the department code, 6-7 the
        ' group, 12-51 the name, and 132-133 the value copied into masa1.
        FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)

        ' The selection key is the department in Text3 followed by the employee in Text4. An
        ' employee given without a department gets "00", which means any department.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ' pp is the last character of Combo3. The leading space makes an empty combo give a space,
        ' which matches neither mode. "A" prints every column; "T" prints only net totals.
        pp = Strings.Right(" " & Combo3.Text, 1)
270:
        If DEPAR = 0 Then
        Else
            NUMERO2 = Text2.Text
290:
            ' An empty group number falls back to the Text3/Text4 selection.
            If NUMERO2 = "" Then GoTo 300
            ' Pads the group number to two digits, so "5" becomes "05" and can be compared with
            ' characters 6-7 of a department record.
            NUMERO2 = Strings.Right("00" & NUMERO2, 2)
            ' ND2 tells the scan at label 2040 where to return: 1 goes back to label 312, and 2
            ' goes to the existence check at label 317.
            ND = 1
            ND2 = 1
            GoTo 2040
        End If
300:
        NUMERO = Text3.Text & Text4.Text
312:
        If NUMERO = "" Then GoTo 320
313:
        RN = 0
        RE = 0
        RF1 = 1
        RF2 = 1
        RNOM = 1
314:
        gg1 = Strings.Left(NUMERO, 2)
        gg1 = Strings.Right("00" & gg1, 2)
315:
        ' A department part of "00" skips the department lookup. The filter then compares only the
        ' employee part of the key.
        If gg1 = "00" Then GoTo 320
316:
        ND = 1
        ND2 = 2
        GoTo 2040
317:
        ' NOEXISTE is left at 1 when the scan reached the end of MSTDEP without a match. The
        ' department is reported and the run stops.
        If NOEXISTE = 1 Then
            NOEXISTE = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If

320:
        yiu0 = Combo1.Text
        yiu1 = Combo2.Text
1390:
1400:
        L55 = "NOM" & Strings.Right(FEDIA, 2) & MCIA & ".TXT"
1460:
        FileOpen(3, La400.Text & L55, OpenMode.Random, , , 600)

        Recc = 1
        ' LOF/600 is a Double record count. A 1300-byte file gives 2.17, so loops that stop once
        ' the index exceeds it read records 1 and 2 only. An empty NOM file goes straight to
        ' cleanup.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:
        ' NOMAS is rewritten from record 1 onward. RZZ is the next slot, and each matching NOM
        ' record is stored there.
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)

        RA = 1
        RH = 0
        RF1 = 1
        RZZ = 1
        ' HULE is set to 1 at label 2200, so the filtering and CLASIFICAR run only on the first
        ' call. Later pages reuse the NOMAS already built.
        If HULE = 0 Then
        Else
            GoTo 2200
        End If
1480:
        Mascard = "######.##"
        Mascard1 = "#####.##"
1490:
        ' Swaps the first and last two-character pairs (AABBCC becomes CCBBAA). A plain string
        ' comparison then ranks the last pair of the typed date as most significant. Record dates
        ' are reordered the same way below.
        yiu0 = Strings.Right(yiu0, 2) & Mid(yiu0, 3, 2) & Strings.Left(yiu0, 2)
        yiu1 = Strings.Right(yiu1, 2) & Mid(yiu1, 3, 2) & Strings.Left(yiu1, 2)
1500:
        If Recc > LOF(3) / 600 Then GoTo 2200
1510:
        FileGet(3, NOMAS, Recc, True)
1540:
        ' aclar joins the 2-character department at characters 191-192 with the 4-character key at
        ' characters 1-4. Both filter tests below read it.
        aclar = Mid(NOMAS, 191, 2) & Mid(NOMAS, 1, 4)
1550:
        fefin = Mid(NOMAS, 12, 6)
1570:
        fefin = Strings.Right(fefin, 2) & Mid(fefin, 3, 2) & Mid(fefin, 1, 2)
1580:
        Call DIAMES(pue001, fefin, CUANT)
1581:
        dia = Val(Strings.Left(fefin, 2))
1590:
        ' Adds one to the month pair of fefin. Example: "07" becomes Val 7, then 8; Str gives "
        ' 8", the leading space is dropped, and the result is padded to "08" and written back into
        ' characters 3-4.
        If mes1 < 0 Then
            mesaum = Mid(fefin, 3, 2)
            mesaum = Val(mesaum)
            mesaum = mesaum + 1
            mesaum = Str(CDbl(mesaum))
            mesaum = Strings.Right("00" & Strings.Right(mesaum, Len(mesaum) - 1), 2)
            Mid(fefin, 3, 2) = mesaum
        End If
1600:
        ' The tests are tried in this order: group department list, then no key (date range only),
        ' then "00" (employee part only), then a prefix match on department plus employee.
        If NUMERO2 = "" Then
        Else
            GoTo 1640
        End If
1610:
        If NUMERO = "" Then
        Else
1611:
            If gg1 = "00" Then
            Else
                GoTo 1620
            End If
1612:
            ' Compares only the employee part. For example, NUMERO "000123" compares characters
            ' 3-6 of aclar with "0123".
            If fefin >= yiu0 And fefin <= yiu1 And Mid(aclar, 3, Len(NUMERO) - 2) = Strings.Right(NUMERO, Len(NUMERO) - 2) Then GoTo 1680
            GoTo 1700
1620:
            ' Matches on a prefix. "05" takes every record of department 05, while "050012" takes
            ' only employee 0012 in department 05.
            If fefin >= yiu0 And fefin <= yiu1 And Mid(aclar, 1, Len(NUMERO)) = NUMERO Then GoTo 1680
            GoTo 1700
        End If
1630:
        If fefin >= yiu0 And fefin <= yiu1 Then GoTo 1680
        GoTo 1700
1640:
        ' Dept holds the group's department codes in slots 1 to NDEP-1. The array is declared with
        ' an upper bound of 100, which caps how many departments one group can collect.
        For X = 1 To NDEP - 1
1650:
            If fefin >= yiu0 And fefin <= yiu1 And Mid(aclar, 1, 2) = Dept(X) Then GoTo 1680
1660:
        Next X
1670:
        GoTo 1700
1680:
        MSTNOM = NOMAS
        RF11 = RF11 + 1
        ' A record with "9" at character 500 is counted in RF11 but not copied to NOMAS.
        If Mid(NOMAS, 500, 1) = "9" Then
        Else
1690:
            FilePut(1, MSTNOM, CInt(RZZ), True)
            RZZ = RZZ + 1
        End If
1700:
        ProgressBar1.Value = Recc
        Recc = Recc + 1
        GoTo 1500

2040:
        ' Walks MSTDEP from record ND onward. Running past the last record sets NOEXISTE and
        ' returns through ND2.
        If ND > LOF(4) / 150 Then
            NOEXISTE = 1
            GoTo 2111
        End If
2050:
        FileGet(4, a3, ND, True)
2060:
        ' gg1 is assigned only on the Text3/Text4 path. During a group scan it is still empty, so
        ' the branch at label 2090 runs and collects every department of the group. Otherwise the
        ' scan stops at the first department whose code equals gg1.
        If gg1 = "" Then
        Else
2070:
            If Mid(a3, 4, 2) = gg1 Then
            Else
                GoTo 2110
            End If
2080:
            dept2 = Mid(a3, 12, 40)
            GoTo 2100
        End If
2090:
        ' Each matching department appends its code to Dept. dept2 and masa1 end up holding the
        ' values from the last match.
        If Mid(a3, 6, 2) = NUMERO2 Then
            masa1 = Mid(a3, 132, 2)
            Dept(NDEP) = Mid(a3, 4, 2)
            dept2 = Mid(a3, 82, 10) & Mid(a3, 134, 17)
            NDEP = NDEP + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        masa1 = Mid(a3, 132, 2)
        NOEXISTE = 0
        GoTo 2111
2110:
        ND = ND + 1
        GoTo 2040
2111:
        ' ND2 returns to whichever caller started the scan.
        If ND2 = 1 Then GoTo 312
        If ND2 = 2 Then GoTo 317
2200:
        ' REC advances once per call. The REC -= 1 at a page break cancels this increment, so the
        ' next page resumes at the record where the previous page stopped.
        REC += 1
        RNOM = 1
        ' Closes NOM, NOMAS, MSTNOM and MSTDEP before CLASIFICAR runs and before the files are
        ' reopened for output.
        FileClose()
        If HULE = 0 Then
            HULE = 1
            Call CLASIFICAR()
        End If
        ' NRECOR selects the output. 2 draws on the page, 3 writes rows to CATALOGO through file
        ' 7, and any other value fills List1 and the labels.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, NRECOR)
        FileClose(1)
        If NRECOR = 1 Or NRECOR = 3 Then
        Else
5:
        End If
2201:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)

        ' With INCDESP equal to "S", the amount at characters 84-94 is kept in pue10 and uu11. Any
        ' other value zeroes them for every record.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INCDESP)
        FileClose(1)

        FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CIAC, 1, True)
        nego0 = Strings.Left(CIAC, 255)
        imp = Strings.Right(CIAC, 70)
        FileClose(1)
5085:
        nego1 = Mid(nego0, 57, 15)
        nego2 = Mid(nego0, 85, 15)
        nego0 = Strings.Left(nego0, 40)
        FileClose(1)
        g0 = "0000000000"

        ' Output mode replaces any earlier CATALOGO file for this company.
        If NRECOR = 3 Then
            MsgBox("SI")
            FileOpen(7, La400.Text & "CATALOGO" & MCIA & ".TXT", OpenMode.Output)
        End If

5100:
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        ' An empty NOMAS means no record passed the filter, so the run goes to cleanup.
        If LOF(1) / 600 = 0 Then GoTo 16000

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        ' File 2 is the employee master file, searched at label 5720 by the 4-character key.
        FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
        If SALE = 0 Or SALE = 3 Then PPOO = "PENSION...." Else PPOO = "F.AHORRO..."
        If SALE1 = 0 Or SALE1 = 3 Then PPPO = "PENSION...." Else PPPO = "F.AHORRO..."

        ' Catalogue header lines start with a double quote, as the data rows do. The "A" header
        ' names every column, while the "T" header names only the net column.
        If NRECOR = 3 And pp = "A" Then PrintLine(7, Chr(34) & "     PERIODO        DEP. IND. NOMBRE DEPARTAMENTO            SUELDO..... H.EXT...... " & Per2 & ".. " & Per0 & ".. " & Per1 & ".. " & Per3 & ".. VACACION... PRIMA.VAC.. Aguinaldo.. PRIMA.DOM.. PTU   ..... " & Per4 & ".. " & Per5 & ".. SUB.EMPLEO. IMSS    ... ISR    .... " & Dep0 & ".. " & Dep1 & ".. " & Dep2 & ".. INFONAVIT.. FONACOT.1.. " & Dep4 & ".. " & PPOO & " " & Dep3 & ".. " & Dep6 & ".. R.C.V...... " & Dep5 & ".. " & PPPO & " PERCEPCION. DEDUCCION.. NETO.......")
        If NRECOR = 3 And pp = "T" Then PrintLine(7, Chr(34) & "     PERIODO        DEP. IND. NOMBRE DEPARTAMENTO            NETO.......")

        CUA = 1
        NTE = 0
5120:
        FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
5130:
        TMCA = Space(2)
        MCA = "##.##"
        X1 = 1
        ' HH is the page number printed after "HOJA NO.". It grows by one on each call.
        HH += 1
        RF1 = 1
5160:
        MODO = "L"
5180:
        ffg = 0
        aclar = CStr(0)
5190:
        TIPONOM = "S"
5220:
        TE = "M"
5230:
        fuentet = "6"
5240:
        ' DEPTO pads to "00" (Right of "00" & "" is "00"), so the department test at label 5400
        ' lets every record through.
        DEPTO = ""
5250:
        DEPTO = Strings.Right("00" & DEPTO, 2)
5260:
        NPAG = 1
5270:
5280:
        If TIPONOM = "Q" Then
            X2 = 2
        Else
            X2 = Val(ASI)
        End If
5290:
        If TIPONOM = "D" Then
            X2 = Val(ASI)
            fuentet = "6"
            TE = "M"
        End If
5300:
        Mascard = "#,###,###.##"
5310:
        REV = 1
5320:
        ' Mode 2 draws the page heading. The other modes set captions (mode 3 does neither), and
        ' both paths rejoin at label 5361.
        If NRECOR = 2 Then
        Else
            If NRECOR = 3 Then
            Else
                If pp = "A" Then
                Else
                    label7.Text = "CATALAGO DE NOMINAS                                           HOJA NO. " & Str(HH)
                    Label8.Text = ""
                    Label9.Text = "PERIODO DE LA NOMINA DEPTO.    NOMBRE DEPARTAMENTO                     N E T O"
                End If
5321:
10000:
                label7.Text = "  Sueldo   H.EXT.  " & Strings.Left(Per2, 8) & " " & Strings.Left(Per0, 8) & " " & Strings.Left(Per1, 8) & " " & Strings.Left(Per3, 8) & " VACACION PRIMA VA AGUINALD"
10010:
                Label8.Text = "  P.DOM.   PTU     " & Strings.Left(Per4, 8) & " " & Strings.Left(Per5, 8) & " SUB.EMPL.IMSS     ISR      " & Strings.Left(Dep0, 8) & " " & Strings.Left(Dep1, 8)

                If SALE = 0 Or SALE = 3 Then PPOO = " PENSION  " Else PPOO = " F.AHORRO "
                If SALE1 = 0 Or SALE = 3 Then PPPO = " PENSION  " Else PPPO = " F.AHORRO "

10020:
                Label9.Text = "  " & Strings.Left(Dep2, 7) & "  INFON.  FONAC1   " & Strings.Left(Dep4, 8) & PPOO & Strings.Left(Dep3, 8) & " " & Strings.Left(Dep6, 8) & " R.C.V.   " & Strings.Left(Dep5, 8)
                Label10.Text = " " & PPPO
10030:
            End If
10040:
            GoTo 5361
        End If
5330:
        ' Page heading: LI2 blank rows, the nego0 line, the title with the page number, and an
        ' 81-dash rule. These rows are not added to LIN.
        For NL = 1 To LI2
            yrow = yrow + rowheight
            e1.Graphics.DrawString(AR1 & " ", printFont, System.Drawing.Brushes.Black, ypos, yrow)
        Next
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & nego0, printFont, System.Drawing.Brushes.Black, ypos, yrow)
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & "CATALAGO DE NOMINAS                                           HOJA NO. " & Str(HH), printFont, System.Drawing.Brushes.Black, ypos, yrow)

5340:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & New String("-"c, 81), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        ' Mode "A" draws three caption rows built from the PERCEA and DEDUCA captions. Mode "T"
        ' draws a single column heading.
        If pp = "A" Then
        Else
            GoTo 5350
        End If
5341:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & "  Sueldo   H.EXT.  " & Strings.Left(Per2, 8) & " " & Strings.Left(Per0, 8) & " " & Strings.Left(Per1, 8) & " " & Strings.Left(Per3, 8) & " VACACION PRIMA VA AGUINALD", printFont, System.Drawing.Brushes.Black, ypos, yrow)
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & "  P.DOM.   PTU     " & Strings.Left(Per4, 8) & " " & Strings.Left(Per5, 8) & " SUB.EMPL.IMSS     ISR      " & Strings.Left(Dep0, 8) & " " & Strings.Left(Dep1, 8), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        If SALE = 0 Or SALE = 3 Then PPOO = " PENSION  " Else PPOO = " F.AHORRO "
        If SALE1 = 0 Or SALE1 = 3 Then PPPO = " PENSION  " Else PPPO = " F.AHORRO "
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & "  " & Strings.Left(Dep2, 7) & "  INFON.  FONAC1   " & Strings.Left(Dep4, 8) & PPOO & Strings.Left(Dep3, 8) & " " & Strings.Left(Dep6, 8) & " R.C.V.   " & Strings.Left(Dep5, 8), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        GoTo 5360
5350:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & "PERIODO DE LA NOMINA DEPTO.    NOMBRE DEPARTAMENTO                     N E T O", printFont, System.Drawing.Brushes.Black, ypos, yrow)

5360:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & New String("-"c, 81), printFont, System.Drawing.Brushes.Black, ypos, yrow)

5361:
        If REV = 1 Then
        Else
            If REV = 2 Then GoTo 7591
        End If
5370:
        ' RF = 1 marks the end of NOMAS and RF = 2 a change of group. Both send control to label
        ' 7260, which writes out the pending group.
        If REC > LOF(1) / 600 Then
            RF = 1
        Else
5380:
            ' File 1 is NOMAS, so from here MSTNOM holds the current NOMAS record, not a master
            ' record.
            FileGet(1, MSTNOM, REC, True)
5400:
            If DEPTO = "" Or DEPTO = "00" Then
            Else
5410:
                If Mid(MSTNOM, 191, 2) = DEPTO Then GoTo 5450
                GoTo 5710
            End If
5450:
            no1 = Mid(MSTNOM, 191, 2)
            no = Mid(MSTNOM, 489, 2)
5460:
            ' FEINI (characters 6-11) and finck (characters 12-17) are the period bounds. They are
            ' shown as AA-BB-CC A DD-EE-FF.
            FEINI = Mid(MSTNOM, 6, 6)
            finck = Mid(MSTNOM, 12, 6)
5480:
            fin = finck
5490:
            ' HAYANT is local and starts at 0 on every call. The first record of each page
            ' therefore opens a new group through label 7010.
            If HAYANT = 0 Then GoTo 7010
5500:
            ' The group key is period start, period end, department and characters 489-490. A
            ' record with the same key joins the group. A different key sets RF = 2 and flushes
            ' the group, leaving this record unprocessed until label 5506 restarts it.
            If FEINI & finck & Mid(MSTNOM, 191, 2) & Mid(MSTNOM, 489, 2) = xwz Then
            Else
                GoTo 5505
            End If
5501:
            GoTo 5510
5505:
            RF = 2
        End If
        GoTo 7260
5506:
        ' After a flush, RNOM returns to 1 so the employee search restarts from the top. Label
        ' 7010 then opens the new group with the record still held in MSTNOM.
        RNOM = 1
        GoTo 7010
5510:
        fin = finck
5520:
        ' Fixed offsets in the 600-character record: the amounts are mostly 11-character fields,
        ' with a run of 8-character ones. Changing any offset changes which column a figure is
        ' printed in.
        pue = Mid(MSTNOM, 197, 8)
        pue001 = Mid(MSTNOM, 205, 8)
        pue02 = Mid(MSTNOM, 18, 8)
        pue2 = Mid(MSTNOM, 26, 8)
        pue3 = Mid(MSTNOM, 481, 8)
        pue4 = Mid(MSTNOM, 36, 11)
        pue5 = Mid(MSTNOM, 48, 11)
        pue6 = Mid(MSTNOM, 60, 11)
        no = Mid(MSTNOM, 489, 2)
        pue7 = Mid(MSTNOM, 72, 11)
        psumd = Mid(MSTNOM, 156, 11)
        pue9 = Mid(MSTNOM, 108, 11)
        pue10 = Mid(MSTNOM, 84, 11)
        pue11 = Mid(MSTNOM, 96, 11)

        pue18 = uvu0 & Mid(MSTNOM, 501, 8)
        pue19 = uvu0 & Mid(MSTNOM, 509, 8)
        pue20 = uvu0 & Mid(MSTNOM, 517, 8)
        pue21 = uvu0 & Mid(MSTNOM, 525, 8)
        pue22 = uvu0 & Mid(MSTNOM, 533, 8)
        pue23 = uvu0 & Mid(MSTNOM, 541, 8)

        pue12 = Mid(MSTNOM, 222, 11)
        pue13 = Mid(MSTNOM, 234, 11)
        pue14 = Mid(MSTNOM, 246, 11)
        pue15 = Mid(MSTNOM, 438, 11)
        pue16 = Mid(MSTNOM, 258, 11)
        pue17 = Mid(MSTNOM, 270, 11)

        pue24 = uvu0 & Mid(MSTNOM, 281, 8)
        pue25 = uvu0 & "     .00"
        REPU = Mid(MSTNOM, 180, 11)
        pue26 = uvu0 & Mid(MSTNOM, 289, 8)
        zVUOPIN = uvu0 & Mid(MSTNOM, 353, 8)
        zSUBPIN = uvu0 & Mid(MSTNOM, 345, 8)
        zSUBP = uvu0 & Mid(MSTNOM, 361, 8)
        zVUOCO = uvu0 & Mid(MSTNOM, 449, 8)

        uu11 = Mid(MSTNOM, 84, 11)

        uu12 = Mid(MSTNOM, 270, 11)
        If INCDESP <> "S" Then
            pue10 = "       0.00"
            uu11 = "       0.00"
            uu5 = Mid(MSTNOM, 84, 11)
        End If

        pue27 = uvu0 & Mid(MSTNOM, 417, 8)
        peke = uvu0 & Mid(MSTNOM, 337, 8)
        pue28 = Mid(MSTNOM, 120, 11)
        pue30 = Mid(MSTNOM, 144, 11)

        pue31 = uvu0 & Mid(MSTNOM, 409, 8)
        pue32 = uvu0 & Mid(MSTNOM, 457, 8)
        pue33 = uvu0 & Mid(MSTNOM, 465, 8)
        pue41 = Mid(MSTNOM, 297, 8)
        pue42 = Mid(MSTNOM, 305, 8)
        pue43 = Mid(MSTNOM, 313, 8)
        pue44 = Mid(MSTNOM, 321, 8)
        pue45 = Mid(MSTNOM, 329, 8)

        pue34 = Mid(MSTNOM, 131, 12)
        puePR = Mid(MSTNOM, 168, 11)
        no1 = Mid(MSTNOM, 191, 2)
        ' VUELTA is the return address of the department lookup at label 8120: 1 returns to label
        ' 7011 and 2 to label 5521.
        ND = 1
        VUELTA = 2
        GoTo 8120
5521:
        fuentet = masa1
        apo = Val(masa1)
        pue40 = Mid(MSTNOM, 491, 8)
        ' Adds the three 11-character amounts at 374, 386 and 398. NUMEROS is called with width 11
        ' to turn the sum into acu, which then feeds pue39 and GOC.
        paco = Val(Mid(MSTNOM, 374, 11)) + Val(Mid(MSTNOM, 386, 11)) + Val(Mid(MSTNOM, 398, 11))
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        pue39 = acu

        ' The first character of pue34 sets the side. "-     150.00" puts 150 into bok, on the
        ' perception side. Without the minus sign the same amount goes into boko and is deducted.
        If Strings.Left(pue34, 1) = "-" Then
            bok = Val(Strings.Right(pue34, 11))
            boko = 0
        Else
            boko = Val(Strings.Right(pue34, 11))
            bok = 0
        End If

        ' GOC sums the perception fields of the record. Together with pue28 and bok it forms the
        ' gross used for the net at label 6050.
        GOC = Val(REPU) + Val(pue12) + Val(pue13) + Val(pue4) + Val(pue14) + Val(pue15) + _
            Val(pue16) + Val(pue6) + Val(pue5) + Val(pue11) + Val(pue7) + Val(pue18) _
            + Val(pue19) + Val(pue20) + Val(pue10) + Val(pue39) + Val(uu12)
5670:
        ' xwz keeps this record's group key for the comparison at label 5500. Setting HAYANT means
        ' later records are compared rather than starting a new group.
        xwz = FEINI & finck & Mid(MSTNOM, 191, 2) & Mid(MSTNOM, 489, 2)
        fe2 = FEINI
        fin2 = finck
        HAYANT = 1
5680:
        GoTo 5720
5682:
        If pp = "A" Then
        Else
            GoTo 5690
        End If
5681:
        ' Column totals build up only in mode "A". Mode "T" adds to TNETO alone, at label 6050.
        TEMZ = TEMZ + Val(pue28)
        TPUE32 = TPUE32 + Val(pue32)
        TREPU = TREPU + Val(REPU)
        TPUE4 = TPUE4 + Val(pue4)
        TPUE12 = TPUE12 + Val(pue12)
        TPUE13 = TPUE13 + Val(pue13)
        TPUE14 = TPUE14 + Val(pue14)
        TPUE5 = TPUE5 + Val(pue5)
        TPUE11 = TPUE11 + Val(pue11)
        TPUE6 = TPUE6 + Val(pue6)
        TPUE7 = TPUE7 + Val(pue7)
        TPUE16 = TPUE16 + Val(pue16)
        TUU11 = TUU11 + Val(uu11)
        TIMPO = TIMPO + Val(pue27)
        TOTEBN = TOTEBN + Val(peke)
        TPU = TPU + Val(uu12)
        TPUE30 = TPUE30 + Val(pue30)
        TSAL = TSAL + Val(pue34)
        TPUE25 = TPUE25 + Val(pue25)
        TPSUMD = TPSUMD + Val(psumd)
        TPUE24 = TPUE24 + Val(pue24)
        TPUE26 = TPUE26 + Val(pue26)
        TPUEPR = TPUEPR + Val(puePR)
        TPUE9 = TPUE9 + Val(pue9)
        TOTRECI = TOTRECI + Val(RECI)
        TPUE33 = TPUE33 + Val(pue33)
        TPUE15 = TPUE15 + Val(pue15)
        ' The same signed amount is split by sign into TIMSS or Timp3. This mirrors the bok/boko
        ' split used for the net.
        If Strings.Left(pue34, 1) = "-" Then
            TIMSS = TIMSS + Val(Strings.Right(pue34, 11))
        Else
            Timp3 = Timp3 + Val(Strings.Right(pue34, 11))
            PPRINCI = PPRINCI + Val(pue25)
        End If
        TOTDED = TOTDED + Val(pue37)
        TNETO = TNETO + Val(pue36)
        TVUOPIN = TVUOPIN + Val(zVUOPIN)
        TSUBPIN = TSUBPIN + Val(zSUBPIN)
        FONACOT = FONACOT + Val(zSUBP)
        TOTDEP = TOTDEP + Val(zVUOCO)
        TIFKO = TIFKO + Val(pue31)
        TPUE44 = TPUE44 + Val(pue44)
        TPUE45 = TPUE45 + Val(pue45)
5690:
        fe1 = FEINI
        fin1 = finck
5700:
5710:
        ProgressBar1.Value = REC
        REC += 1
        GoTo 5370
5720:
        ' The search runs forward from RNOM. Passing the end of the file, or meeting a key greater
        ' than the wanted one, reports the key as missing, but the record is still added to the
        ' totals. The greater-than stop needs MSTNOM sorted by key. Because RNOM is reset only
        ' between groups, the records within a group must also come in ascending key order.
        If RNOM > LOF(2) / 600 Then
            MsgBox("LA CLAVE " & Mid(MSTNOM, 1, 4) & " NO EXISTE")
            GoTo 5682
        End If
5730:
        FileGet(2, a2, RNOM, True)
5740:
        If Mid(a2, 1, 4) > Mid(MSTNOM, 1, 4) Then
            MsgBox("LA CLAVE " & Mid(MSTNOM, 1, 4) & " NO EXISTE")
            GoTo 5682
        End If
5750:
        ' Equal keys set PEP. A smaller key skips to label 6330 and, with PEP unset, moves RNOM to
        ' the next master record.
        If Mid(MSTNOM, 1, 4) = Mid(a2, 1, 4) Then
            PEP = 1
        Else
            GoTo 6330
        End If
5760:
        If X1 = 1 Then
            X1 = 0
        End If
5940:
        If MODO = "A" Then
        End If
6050:
        ' Net equals pue28 + GOC + bok minus the deductions and boko. Example: 1000 + 200 + 0 −
        ' (150 + 50) = 1000.
        NON = Val(pue28) + GOC + bok - (Val(pue30) + Val(psumd) + Val(zVUOPIN) + Val(zSUBPIN) + Val(zSUBP) + Val(zVUOCO) + Val(pue21) + Val(pue22) + Val(pue23) + Val(pue27) + Val(peke) + Val(pue24) + Val(pue26) + Val(puePR) + Val(pue9) + Val(pue31) + boko)
        ' Mode "T" adds the net here. Mode "A" adds it at label 5681 through pue36, so each mode
        ' counts it once.
        If pp = "T" Then
            TNETO = TNETO + NON
        End If
        If pp = "A" Then
        Else
            GoTo 6090
        End If
6051:
        If Strings.Left(pue34, 1) = "-" Then
            ItaS = Val(Strings.Right(pue34, 11))
        Else
            ItaS = 0
        End If
        ' RECI, pue37 and pue36 are the formatted perception, deduction and net totals of one
        ' record. Label 5681 reads them back with Val into the group totals.
        paco = Val(pue28) + GOC + ItaS
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        RECI = acu
        paco = Val(pue30) + Val(pue34) + Val(psumd) + Val(zVUOPIN) + Val(zSUBPIN) + Val(zSUBP) + Val(zVUOCO) + Val(pue21) + Val(pue22) + Val(pue23) + Val(pue27) + Val(peke) + Val(pue24) + Val(pue26) + Val(puePR) + Val(pue9) + Val(pue31) + ItaS
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        pue37 = acu
        paco = NON
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        pue36 = acu
6090:
        If MODO = "A" Then
        End If
6200:
        INCR = 3
6290:
        If MARCA = 1 Then GoTo 5682
6330:
6350:
        RF2 = RF2 + INCR
6360:
        ' Clearing PEP before the jump leaves it at 0 for the next record's search.
        If PEP = 1 Then
            PEP = 0
            GoTo 5682
        End If
6370:
        RNOM = RNOM + 1
        GoTo 5720
7010:
        ' Opens a group. The department lookup runs with VUELTA = 1 and returns to label 7011,
        ' which fills the group's caption fields.
        ND = 1
        VUELTA = 1
        GoTo 8120
7011:
        dept2 = NOMDEP
        DEPNOM2 = DEPNOM
        apo = Val(masa1)
        If NRECOR = 2 Then
        Else
            ' Turns AABBCC into AA-BB-CC for the group's caption line.
            freco = Strings.Left(FEINI, 2) & "-" & Mid(FEINI, 3, 2) & "-" & Strings.Right(FEINI, 2)
            ffafa = Strings.Left(finck, 2) & "-" & Mid(finck, 3, 2) & "-" & Strings.Right(finck, 2)
            pue03 = no1
            pue04 = no
            pue4k = dept2
            GoTo 7251
        End If
7150:
        ' ya2 is the caption drawn in mode 2: both period bounds with "/" separators and "AL"
        ' between them, then the department fields.
        ya2 = Strings.Left(FEINI, 2) & "/" & Mid(FEINI, 3, 2) & "/" & Strings.Right(FEINI, 2) & " AL " & Strings.Left(finck, 2) & "/" & Mid(finck, 3, 2) & "/" & Strings.Right(finck, 2) & "  " & no1 & "  " & pue04 & " " & dept2 & " "
7160:
7250:
7251:
        GoTo 5510
7260:
        ' A group whose net total is zero produces no row and adds nothing to TIF.
        If TNETO = 0 Then GoTo 7390
7270:
        If MODO = "A" Then GoTo 7400
        ' cNETO and cTOTAL are both formatted from TNETO. In mode "T" they are the only totals
        ' formatted.
        paco = TNETO
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        cNETO = acu
        paco = TNETO
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        cTOTAL = acu
        ' Mode "A" formats every column total. The results are cut to nine characters when they
        ' are listed or drawn.
        If pp = "T" Then
        Else
            paco = TEMZ
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cTEMZ = acu
            paco = TREPU
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cREPU = acu
            paco = TPUE4
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE4 = acu
            paco = TPUE12
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE12 = acu
            paco = TPUE13
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE13 = acu
            paco = TPUE14
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE14 = acu
            paco = TPUE5
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE5 = acu
            paco = TPUE11
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE11 = acu
            paco = TPUE6
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE6 = acu
            paco = TPUE7
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE7 = acu
            paco = TPUE16
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE16 = acu
            paco = TUU11
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cUU11 = acu
            paco = TPUE15
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE15 = acu
            paco = TIMSS
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cIMSS = acu
            paco = TPUE30
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE30 = acu
            paco = Timp3
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cIMP3 = acu
            paco = TPSUMD
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPSUMD = acu
            paco = TPUE24
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE24 = acu
            paco = TPUE26
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE26 = acu
            paco = TPUEPR
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUEPR = acu
            paco = TPUE9
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cPUE9 = acu
            paco = TIFKO
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cTIFKO = acu
            paco = TIMPO
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cIMPO = acu
            paco = TOTEBN
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cEBN = acu
            paco = TVUOPIN
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cVUOPIN = acu
            paco = TSUBPIN
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cSUBPIN = acu
            paco = FONACOT
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cFONACOT = acu
            paco = VUPRIN
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cVUPRIN = acu
            paco = TOTRECI
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cRECI = acu
            paco = TOTDED
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cDED = acu
            paco = TNETO
            NUMERO1 = 11
            Call NUMEROS(acu, paco, NUMERO1)
            cNETO = acu
        End If
7271:
        If NRECOR = 2 Then
        Else
            If NRECOR = 3 And pp = "A" Then
                ' One catalogue row per group, in the same column order as the header. The
                ' department name is cut to 30 characters.
                PrintLine(7, Chr(34) & freco & " A " & ffafa & " " & pue03 & "   " & pue04 & "   " & Strings.Left(pue4k, 30) & " " & cTEMZ & " " & cREPU & " " & cPUE4 & " " & cPUE12 & " " & cPUE13 & " " & cPUE14 & " " & cPUE5 & " " & cPUE11 & " " & cPUE6 & " " & cPUE7 & " " & cPUE16 & " " & cUU11 & " " & cPUE15 & " " & cIMSS & " " & cPUE30 & " " & cIMP3 & " " & cPSUMD & " " & cPUE24 & " " & cPUE26 & " " & cPUEPR & " " & cPUE9 & " " & cTIFKO & " " & cIMPO & " " & cVUOPIN & " " & cSUBPIN & " " & cFONACOT & " " & cVUPRIN & " " & cEBN & " " & cRECI & " " & cDED & " " & cNETO)
                GoTo 7390
            End If
            If NRECOR = 3 And pp = "T" Then
                PrintLine(7, Chr(34) & freco & " A " & ffafa & " " & pue03 & "   " & pue04 & "   " & Strings.Left(pue4k, 30) & " " & cNETO)
                GoTo 7390
            End If
            ' One summary line per group. Mode "A" adds four rows of column totals and a row of 80
            ' spaces.
            List1.Items.Add(freco & " AL " & ffafa & "  " & pue03 & "  " & pue04 & " " & pue4k & " " & cTOTAL)
            If pp = "A" Then GoTo 7272
7273:
            GoTo 7390
7272:
            ' Strings.Right keeps the last nine characters of each formatted total, so a wider
            ' value loses its leftmost characters.
            List1.Items.Add(Strings.Right(cTEMZ, 9) & Strings.Right(cREPU, 9) & Strings.Right(cPUE4, 9) & Strings.Right(cPUE12, 9) & Strings.Right(cPUE13, 9) & Strings.Right(cPUE14, 9) & Strings.Right(cPUE5, 9) & Strings.Right(cPUE11, 9) & Strings.Right(cPUE6, 9))
            List1.Items.Add(Strings.Right(cPUE7, 9) & Strings.Right(cPUE16, 9) & Strings.Right(cUU11, 9) & Strings.Right(cPUE15, 9) & Strings.Right(cIMSS, 9) & Strings.Right(cPUE30, 9) & Strings.Right(cIMP3, 9) & Strings.Right(cPSUMD, 9) & Strings.Right(cPUE24, 9))
            List1.Items.Add(Strings.Right(cPUE26, 9) & Strings.Right(cPUEPR, 9) & Strings.Right(cPUE9, 9) & Strings.Right(cTIFKO, 9) & Strings.Right(cIMPO, 9) & Strings.Right(cVUOPIN, 9) & Strings.Right(cSUBPIN, 9) & Strings.Right(cFONACOT, 9) & Strings.Right(cVUPRIN, 9))
            List1.Items.Add(Strings.Right(cEBN, 9) & Space(45) & Strings.Right(cRECI, 9) & Strings.Right(cDED, 9) & Strings.Right(cNETO, 9))
            List1.Items.Add(Space(80))
            GoTo 7273
        End If
7330:
        ' Mode "A" draws five extra rows and adds 5 to LIN. The common path at label 7390 then
        ' adds 1 more.
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & ya2 & "  " & cTOTAL, printFont, System.Drawing.Brushes.Black, ypos, yrow)
        If pp = "A" Then
        Else
            GoTo 7350
        End If
7331:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & Strings.Right(cTEMZ, 9) & Strings.Right(cREPU, 9) & Strings.Right(cPUE4, 9) & Strings.Right(cPUE12, 9) & Strings.Right(cPUE13, 9) & Strings.Right(cPUE14, 9) & Strings.Right(cPUE5, 9) & Strings.Right(cPUE11, 9) & Strings.Right(cPUE6, 9), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & Strings.Right(cPUE7, 9) & Strings.Right(cPUE16, 9) & Strings.Right(cUU11, 9) & Strings.Right(cPUE15, 9) & Strings.Right(cIMSS, 9) & Strings.Right(cPUE30, 9) & Strings.Right(cIMP3, 9) & Strings.Right(cPSUMD, 9) & Strings.Right(cPUE24, 9), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & Strings.Right(cPUE26, 9) & Strings.Right(cPUEPR, 9) & Strings.Right(cPUE9, 9) & Strings.Right(cTIFKO, 9) & Strings.Right(cIMPO, 9) & Strings.Right(cVUOPIN, 9) & Strings.Right(cSUBPIN, 9) & Strings.Right(cFONACOT, 9) & Strings.Right(cVUPRIN, 9), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & Space(54) & Strings.Right(cRECI, 9) & Strings.Right(cDED, 9) & Strings.Right(cNETO, 9), printFont, System.Drawing.Brushes.Black, ypos, yrow)

        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & " ", printFont, System.Drawing.Brushes.Black, ypos, yrow)
        LIN = LIN + 5
7350:
7390:
        ' TIF collects each group's net. This routine never resets it, so the grand total spans
        ' every page of the run.
        TIF = TIF + TNETO
        TEMZ = 0
        TREPU = 0
        TPUE4 = 0
        TPUE12 = 0
        TPUE13 = 0
        TPUE14 = 0
        TPUE5 = 0
        TPUE11 = 0
        TPUE6 = 0
        TPUE7 = 0
        TPUE16 = 0
        TUU11 = 0
        TPUE15 = 0
        TIMSS = 0
        TPUE30 = 0
        Timp3 = 0
        TPSUMD = 0
        TPUE24 = 0
        TPUE26 = 0
        TPUEPR = 0
        TPUE9 = 0
        TIFKO = 0
        TIMPO = 0
        TVUOPIN = 0
        TSUBPIN = 0
        FONACOT = 0
        VUPRIN = 0
        TOTRECI = 0
        TOTDED = 0
        TNETO = 0
        ' Mode 3 skips the line counter, so the catalogue file is never split into pages.
        If NRECOR = 3 Then
        Else
            ' LIN is local and starts at 0 on each page. With LIFIN = 50, mode "T" breaks after
            ' the 51st group row. Mode "A" adds 6 per group, so it breaks after the 9th group,
            ' when LIN reaches 54.
            LIN = LIN + 1
            GoTo 7590
        End If
7391:
        ' RF = 1 goes on to the grand total. RF = 2 goes back to start the next group with the
        ' pending record.
        If RF = 1 Then
        Else
            If RF = 2 Then GoTo 5506
        End If
7400:
        ' FileClose with no argument also closes the catalogue file in mode 3, which ends its
        ' contents.
        FileClose()
7410:
        paco = TIF
        NUMERO1 = 11
        Call NUMEROS(acu, paco, NUMERO1)
        cTIF = acu
        If NRECOR = 2 Then
        Else
            If NRECOR = 3 Then GoTo 7430
            ' The rule and the grand total line up under the net column of the group rows.
            List1.Items.Add(Space(69) & "============")
            List1.Items.Add(Space(70) & cTIF)
            GoTo 7430
        End If
7420:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & Space(69) & "============", printFont, System.Drawing.Brushes.Black, ypos, yrow)
7421:
        yrow = yrow + rowheight
        e1.Graphics.DrawString(AR1 & Space(70) & cTIF, printFont, System.Drawing.Brushes.Black, ypos, yrow)
7430:
        TEMZ = 0
        TREPU = 0
        TPUE4 = 0
        TPUE12 = 0
        TPUE13 = 0
        TPUE14 = 0
        TPUE5 = 0
        TPUE11 = 0
        TPUE6 = 0
        TPUE7 = 0
        TPUE16 = 0
        TUU11 = 0
        TPUE15 = 0
        TIMSS = 0
        TPUE30 = 0
        Timp3 = 0
        TPSUMD = 0
        TPUE24 = 0
        TPUE26 = 0
        TPUEPR = 0
        TPUE9 = 0
        TIFKO = 0
        TIMPO = 0
        TVUOPIN = 0
        TSUBPIN = 0
        FONACOT = 0
        VUPRIN = 0
        TOTRECI = 0
        TOTDED = 0
        TNETO = 0
        FileClose()
        GoTo 15000
7590:
        ' HasMorePages makes the printing system call this handler again. If the page filled on
        ' the last group, the next call finds no records and flushes an empty group. It then
        ' prints only the heading and the grand total.
        If LIN > LIFIN Then
            REC -= 1
            e1.HasMorePages = True
            GoTo 16000
        End If
7591:
        GoTo 7391
8120:
        ' A linear lookup of department no1 in MSTDEP. With no match, the name fields are blank
        ' and masa1 becomes "00".
        If ND > LOF(4) / 150 Then
            NOMDEP = Space(20)
            nipo = Space(25)
            masa1 = "00"
        Else
8130:
            FileGet(4, a3, ND, True)
8140:
            If Mid(a3, 4, 2) = no1 Then
            Else
                GoTo 8170
            End If
8150:
            NOMDEP = Mid(a3, 12, 40)
            nipo = Mid(a3, 52, 25)
            masa1 = Mid(a3, 132, 2)
            DEPNOM = Mid(a3, 82, 10) & Mid(a3, 134, 17)
        End If
8160:
        ' Goes back to the caller chosen by VUELTA. If VUELTA held neither value, the scan would
        ' simply continue.
        If VUELTA = 1 Then GoTo 7011
        If VUELTA = 2 Then GoTo 5521
8170:
        ND = ND + 1
        GoTo 8120
15000:
        FileClose()
16000:
        ' Every normal exit passes here, page breaks included. Each call therefore releases the
        ' marker it created, and the next page takes it again.
        FileClose()
        List1.Focus()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro322" & MCIA & ".txt") <> "" Then
            Kill(La400.Text & "duro322" & MCIA & ".txt")
        End If
11112:
    End Sub
End Class
