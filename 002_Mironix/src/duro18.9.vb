' Prints payroll receipts on each page raised through imprimir5, driven by fixed-width text files
' in the La400.Text folder and the current directory. It first reads layout settings, concept
' labels and company data. It then walks the movement file record by record with the form-level
' counter RC, keeping records that match the selected employee code or the department and zone.
' For each kept record it finds the master record and the department name, draws a header, two
' columns of earnings and deductions and the net total, and charges a row budget that decides when
' the page ends. RC survives between calls, so the next page resumes after the last receipt drawn.
Imports System
Imports Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class duro18
    Inherits System.Windows.Forms.Form
#Region "Procedimientos para Imprimir"
    Private Sub imprimir5(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim depto As String
        Dim X As Double
        ' A selected list item narrows printing to one employee: its last four characters become
        ' deptoI, which is compared later with the first four characters of each movement record.
        ' With no selection, depto ends up as the empty string.
        X = List1.SelectedIndex
        If List1.SelectedIndex > -1 Then
            X = List1.SelectedIndex
            depto = Strings.Right(List1.Items(X), 4)
        End If
        If X < 0 Then depto = ""

        Dim deptoI = depto
        Dim fuente As String
        ' Each settings file is opened on file number 1 and closed at once, so the number is free
        ' again when the movement file is opened on it further down.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, fuente)
        FileClose(1)
        Dim setl As Single
        Dim setC As Single
        Dim pxC As Double
        Dim posX As Double
        Dim pxNo As Single
        Dim pxTr As Single

        ' setC and setl are the point sizes of the heading font and the body font. pxC is the
        ' number of lines the concept block is padded to (see FOC), and posX is the number of
        ' blank body lines drawn above each receipt header.
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        Input(1, setC) 'TAMAÑO LETRA NEGRITA
        Input(1, setl) 'TAMAÑO DE LETRA
        Input(1, pxC) 'SEPARACION CONCEPTOS NEGRITA
        Input(1, posX)
        FileClose(1)

        Dim pxLi As Double
        Dim pxCo As Double
        Dim pxCu As Double
        Dim pxIm As Double
        Dim pxNet As Double
        Dim pxTot As Double
        Dim pxSu As Double
        Dim pxCe As Double
        Dim pxMi As Double
        Dim pxDi As Double
        Dim poY As Double

        ' pxSu is the count of extra blank lines after the concept block in formats 1 and 3. pxDi
        ' sets the left indent, and poY chooses regular type (0) or bold type (any other value)
        ' for both fonts.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, pxLi) 'ESPACIO DE LETRA
        Input(1, pxCo) 'ESPACIO DE LETRA DE CONCEPTOS
        Input(1, pxCu) 'ESPACIO DE LETRA DE CUOTA
        Input(1, pxIm) 'ESPACIO DE LETRA DE IMPORTES
        Input(1, pxNet) 'ESPACIO DE LETRA DE TOT NETOS NEP
        Input(1, pxTot) 'ESPACIO DE LETRA DE TOT NETOS
        Input(1, pxSu)
        Input(1, pxCe) 'ESPACIO DE LETRA TOTAL CENTENAS
        Input(1, pxMi) 'ESPACIO DE LETRA TOTAL DE MILES
        Input(1, pxDi) 'ESPACIO DE LETRA TOTAL DE DIEZ MIL
        ' SpC prefixes every drawn line, so pxDi spaces act as a left margin measured in
        ' characters; for example, pxDi = 6 shifts all text six character widths to the right.
        Dim SpC As String = Space(pxDi)
        Input(1, poY)
        FileClose(1)
        Dim anchoRT As Single
        anchoRT = e.MarginBounds.Left
        Dim pFu As Font
        Dim pFuC As Font
        If poY = 0 Then
            pFu = New Font(fuente, setl, System.Drawing.FontStyle.Regular)
            pFuC = New Font(fuente, setC, System.Drawing.FontStyle.Regular)
        Else
            pFu = New Font(fuente, setl, System.Drawing.FontStyle.Bold)
            pFuC = New Font(fuente, setC, System.Drawing.FontStyle.Bold)
        End If
        Dim pFuTitV As Single
        Dim pFuTitH As Single
        Dim pFuTitC As Single
        ' pFuTitV is the running vertical position. It starts 30 units above one body-line height
        ' and grows by pFuTitH for each body line and by pFuTitC once per header, so it
        ' accumulates across all receipts on the same page.
        pFuTitV = pFu.GetHeight(e.Graphics) - 30
        pFuTitH = pFu.GetHeight(e.Graphics)
        pFuTitC = pFuC.GetHeight(e.Graphics)
        ''''''''''''FUENTE****************
        Dim hIzq As Single
        ' All text is drawn at this single x position, 100 units left of the margin. Columns are
        ' formed only by spaces inside the strings, so their alignment depends on the font named
        ' in LETRAS.TXT having equal-width characters.
        hIzq = e.MarginBounds.Left - 100
        Dim RecVac, renKCEI, rengOtros, renVaca, RengPrDo, COLD, renFon, renReCi As Double
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, RecVac) 'reng dias aguinaldo
        Input(1, renKCEI) 'reng kardex cierre iii
        Input(1, rengOtros) 'reng kardex cierreIII y ahorro
        Input(1, renVaca) 'reng dias vac permisos
        Input(1, RengPrDo) 'reng desglose ptu
        Input(1, COLD)
        Input(1, renFon) 'reng rec cierre i
        Input(1, renReCi) 'reng rec cierre i
        FileClose(1)

        Dim it As String
        it = Space(325)
        Dim it1 As String
        it1 = Space(600)
        Dim it2 As String
        it2 = Space(600)
        Dim it3 As String
        it3 = Space(150)
        Dim it4 As String
        it4 = Space(140)
        Dim it5 As String
        it5 = Space(140)
        Dim itd1 As String
        itd1 = Space(65)
        Dim itd2 As String
        itd2 = Space(65)
        Dim itd3 As String
        itd3 = Space(65)
        Dim itd4 As String
        itd4 = Space(65)
        Dim itd5 As String
        itd5 = Space(65)
        Dim itd6 As String
        itd6 = Space(65)

        Dim DEP As String
        ' DEP (department) and CZON (zone) are read from the current directory rather than from
        ' La400.Text. They filter records only when no list item is selected, because the test
        ' further down clears DEP otherwise.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, DEP)
        FileClose(1)
        Dim CZON As String
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, CZON)
        FileClose(1)
        ' CZON is padded or cut to exactly two characters so it can be compared with the
        ' two-character zone field at position 489; "A" becomes "A ".
        CZON = Strings.Left(CZON & "  ", 2)
        Dim sp1, sp2, sp3, sp4, sp5, sp6 As String
        FileOpen(1, La400.Text & "LEYENDA.TXT", OpenMode.Random, , , Len(itd1))
        FileGet(1, itd1, 1, True)
        sp1 = itd1
        FileGet(1, itd2, 2, True)
        sp2 = itd2
        FileGet(1, itd3, 3, True)
        sp3 = itd3
        FileGet(1, itd4, 4, True)
        sp4 = itd4
        FileGet(1, itd5, 5, True)
        sp5 = itd5
        FileGet(1, itd6, 6, True)
        sp6 = itd6
        FileClose()
        Dim MCIA As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        Dim DI As String
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, DI)
        FileClose(1)
        Dim FALTAS4 As Double
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, FALTAS4)
        FileClose(1)
        Dim vac1 As Object
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, vac1)
        FileClose(1)

        Dim Nmen4, Nmen3, Nmen2, Nmen1, Nmas4, Nmas3 As String
        ' Record 1 of the earnings-label file holds six 19-character labels at 20-character steps
        ' (positions 1, 21, 41, 61, 81 and 101). Each label is later prefixed to an amount and
        ' fills the 19-character label column exactly.
        FileOpen(1, La400.Text & "PERCEB" & MCIA & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, it4, 1, True)
        FileClose()
        Nmen4 = Mid(it4, 1, 19)
        Nmen3 = Mid(it4, 21, 19)
        Nmen2 = Mid(it4, 41, 19)
        Nmen1 = Mid(it4, 61, 19)
        Nmas4 = Mid(it4, 81, 19)
        Nmas3 = Mid(it4, 101, 19)
        FileClose(1)

        Dim NUNo4, NUNo3, NUNo2, NUNo1, NUmas4, NUmas3, NUmas5 As String
        ' Same layout as the earnings labels, with a seventh label at position 121.
        FileOpen(1, La400.Text & "DEDUCB" & MCIA & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, it5, 1, True)
        FileClose()
        NUNo4 = Mid(it5, 1, 19)
        NUNo3 = Mid(it5, 21, 19)
        NUNo2 = Mid(it5, 41, 19)
        NUNo1 = Mid(it5, 61, 19)
        NUmas4 = Mid(it5, 81, 19)
        NUmas3 = Mid(it5, 101, 19)
        NUmas5 = Mid(it5, 121, 19)
        FileClose(1)

        Dim recibo As String
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, recibo)
        FileClose(1)
        Dim rec11 As Double
        ' With no selection, DEP is left-padded to two digits ("5" becomes "05"). With a
        ' selection, DEP is cleared, which switches the record filter from department and zone to
        ' employee code.
        If deptoI = "" Then
            DEP = Strings.Right("00" & DEP, 2)
        Else
            DEP = ""
        End If

        Dim rec1T(50) As String
        Dim rec2T(100) As String
        ' Company record 1 supplies the header data: rec1 is its first 255 characters, and the
        ' fields below are fixed-offset slices of it.
        FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, it, 1, True)
        Dim rec1 As String
        rec1 = Strings.Left(it, 255)
        FileClose(1)
        Dim empresa As String
        empresa = Mid(rec1, 1, 45)
        Dim RFC As String
        RFC = Mid(rec1, 58, 15)
        Dim rec4 As String
        rec4 = Mid(rec1, 85, 15)
        Dim rec5 As String
        rec5 = Mid(rec1, 114, 15)
        FileClose(1)
        Dim UMA As String
        UMA = Mid(rec1, 86, 14)
        Dim SDI As String
        SDI = Mid(it, 307, 18)
        Dim NomMES As String
        NomMES = "MSTNOM" & MCIA & ".TXT"
        Dim letEm As String
        Dim tipEm As String
        Dim nomTr As String
        ' File 2 is the employee master and file 1 the payroll movements, both with 600-byte
        ' records matching the length of it1. Both are read by record number, so LOF / 600 gives
        ' the record count.
        FileOpen(2, La400.Text & NomMES, OpenMode.Random, , , Len(it1))
        Dim con1 As Double
        con1 = 1
        Dim con2 As Double
        con2 = 1
        Dim con0 As Double
        con0 = 1
        Dim spa3 As String
        spa3 = Space(3) 'ESPACIOS PARA CONCEPTOS NORMALES
        FileOpen(1, La400.Text & "MOVNOM" & MCIA & ".TXT", OpenMode.Random, , , Len(it1))
        ' RC is a form-level counter that persists between page calls. Adding one here resumes
        ' after the last movement record handled on the previous page; FINAL steps it back when a
        ' record did not fit, so that record is read again.
        RC += 1
        Dim rfcCT As Double
        rfcCT = 0
        Dim Ren2 As Double
        Dim Ren1 As Double
        Ren1 = 1
        Ren2 = 1
        ProgressBar1.Minimum = 0
        ' Progress is measured in movement records. AVANZA sets Value to RC, and VOL keeps RC
        ' within the record count before that happens.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Dim impN As String
        impN = "####,###.##"
        FileOpen(3, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
        Dim TOT As String
        Dim N As String
        Dim depo As String
        Dim Ren3 As Double
        Dim devest As String
        Dim AA As String
        Dim AL As String
        Dim Kla As Double
        Dim siErr As Double
        Dim isr As Double
        Dim isr1 As Double
        Dim X1 As Double
        Dim defecto, subsidio2, tr1, che5, che41, che3, che16, che17, che18, ttn, che11 As String
        Dim che2, che21, che22, che23, che24, An5, An4, An3, An31, An32, An33 As String
        Dim che, chi, ch0, Che14, Che1, che25A, che13, che12, Che9, che6, ch3 As String
        Dim t5, T4, T9, che23A, Che25, NoAf, che15, cheAho, ch4, ch5, t6 As String
        Dim T4T, t0T, Che8, che10, SalDia, che21A, In0 As String
        Dim Rtt1, Rt01, Rtt0 As String
        Dim sta As Double
        Dim ImDep As Double
        Dim Numtmp1 As Double
        Dim NumBas As Double
        Dim str As String
        Dim TOTP As Double
        Dim trAnt As String
        Dim acumulado As Double
        Dim LetraG As String
        Dim I1 As Double
        Dim Ndep, ND1, ND2, Letra1, Letra5 As String
        Dim A2, A21, HorDia As Double
        Dim T2, T3, Sueldos As String
        Dim vr1, Tm1, SS4C2, Nop2, DRU, CONTRAC, RR1 As String
        Dim SS4C As Double
        Dim C1 As Double
        Dim C As Double
        Dim SueTot, SubST As Double
        Dim SubsidioT, LiquidoT, TotalNetos As String
        ' The rest of the method is a chain of labels and GoTo jumps. VOL reads and filters a
        ' record, SINP slices its fields, M2/ALV/BUSCAD/VA/ESI find the master and department and
        ' draw the header, and IND through KLOP draw the body and totals. fin/AVANZA then move to
        ' the next record, until SIG ends the page or KOP ends the job.
        GoTo VOL
ALV:
        ' ALV prepares the department-name search: depo is the two-character department code, and
        ' Ren3 restarts at record 1.
        depo = Mid(it1, 191, 2) 'GENERA EL RECIBO POR DEPARTAMENTO
        Ren3 = 1
        TOT = ""
        GoTo BUSCAD
VA:
        N = TOT
        devest = Strings.Left(rec4, 15)
        ' Period dates are stored as six characters and shown with slashes after the second and
        ' fourth, so "123456" becomes "12/34/56". AA and AL were loaded in SINP before this runs.
        AA = Strings.Left(AA, 2) & "/" & Mid(AA, 3, 2) & "/" & Strings.Right(AA, 2)
        AL = Strings.Left(AL, 2) & "/" & Mid(AL, 3, 2) & "/" & Strings.Right(AL, 2)
        GoTo ESI
' Past the last movement record, Kla = 1 marks end of data; SIG then either ends the page or
' passes to SIG1 to finish.
VOL:    If RC > LOF(1) / 600 Then
            Kla = 1
            GoTo SIG
        End If
        FileGet(1, it1, RC, True)
        siErr = 1
        ' Department filter: when DEP holds a real code, a record passes only if both its
        ' department (position 191) and its zone (position 489) match. Records that pass skip the
        ' employee-code test below.
        If DEP = "" Or DEP = "00" Then
        Else
            If Mid(it1, 191, 2) = DEP And Mid(it1, 489, 2) = CZON Then
                GoTo REPAL
            Else
                GoTo AVANZA
            End If
        End If
        ' Employee filter, reached only when DEP is "" or "00". When deptoI is empty and DEP is
        ' "00", every record passes.
        If deptoI = "" Then
        Else
            If Strings.Left(it1, 4) = deptoI Then
            Else
                GoTo AVANZA
            End If
        End If
REPAL:
        ' isr stays 0 until the first receipt is finished (it is set in fin). Later matches go
        ' through SIG first, so the row budget is charged before drawing, and Kla = 2 tells DUT to
        ' return to SINP.
        If isr = 0 Then
        Else
            isr1 = 1
            Kla = 2
            GoTo SIG
        End If
' X1 = 1 records that at least one record matched, which SIG1 checks before reporting a department
' with no data. The fields below are fixed-width slices of the movement record.
SINP:   X1 = 1
        defecto = Mid(it1, 197, 8)
        subsidio2 = Mid(it1, 205, 8)
        tr1 = Mid(it1, 1, 4)
        che5 = Mid(it1, 18, 8) 'VACACIONES A PAGAR
        che41 = Mid(it1, 26, 8)
        che3 = Mid(it1, 481, 8)
        che16 = Mid(it1, 36, 11)
        che17 = Mid(it1, 48, 11)
        che18 = Mid(it1, 60, 11)
        ttn = Mid(it1, 489, 2)
        che11 = spa3 & Mid(it1, 491, 8)
        che2 = Mid(it1, 72, 11)
        che21 = Mid(it1, 156, 11)
        che22 = Mid(it1, 108, 11)
        che23 = Mid(it1, 84, 11)
        che24 = Mid(it1, 96, 11)
        An5 = spa3 & Mid(it1, 501, 8)
        An4 = spa3 & Mid(it1, 509, 8)
        An3 = spa3 & Mid(it1, 517, 8)
        An31 = spa3 & Mid(it1, 525, 8)
        An32 = spa3 & Mid(it1, 533, 8)
        An33 = spa3 & Mid(it1, 541, 8)
        che = Mid(it1, 222, 11)
        chi = Mid(it1, 234, 11)
        ch0 = Mid(it1, 246, 11)
        Che14 = Mid(it1, 438, 11)
        Che1 = Mid(it1, 258, 11)
        che25A = Mid(it1, 270, 11)
        che13 = spa3 & Mid(it1, 281, 8)
        che12 = spa3 & "     .00"
        Che9 = Mid(it1, 180, 11)
        che6 = spa3 & Mid(it1, 289, 8)
        ch3 = spa3 & Mid(it1, 345, 8)
        t5 = spa3 & Mid(it1, 353, 8)
        T4 = spa3 & Mid(it1, 361, 8)
        T9 = spa3 & Mid(it1, 449, 8)
        che23A = Mid(it1, 84, 11)
        Che25 = Mid(it1, 270, 11)
        ' Unless INCDESP.TXT holds "S", the amount at position 84 is zeroed in che23 and che23A,
        ' so it drops out of the earnings list and the totals; the raw value is kept in NoAf.
        If DI = "S" Then
        Else
            che23 = "       0.00"
            che23A = "       0.00"
            NoAf = Mid(it1, 84, 11)
        End If

        che15 = spa3 & Mid(it1, 417, 8)
        cheAho = spa3 & Mid(it1, 337, 8)
        ch4 = Mid(it1, 120, 11)
        ch5 = Mid(it1, 144, 11)
        t6 = spa3 & Mid(it1, 409, 8)
        T4T = spa3 & Mid(it1, 457, 8)
        t0T = spa3 & Mid(it1, 465, 8)
        Che8 = Mid(it1, 131, 12)
        che10 = Mid(it1, 168, 11)
        depo = Mid(it1, 191, 2)
        SalDia = Mid(it1, 297, 8)
        che21A = Mid(it1, 305, 8)
        In0 = Mid(it1, 213, 8)
        ' che17 is divided by In0 only when both are positive, which avoids a division by zero.
        ' For example, che17 = 1500 and In0 = 300 give 5, so a che5 of 6 becomes 11 before
        ' NUMEROS2 formats it to width 8.
        If Val(che17) > 0 And Val(In0) > 0 Then
            sta = Val(che17) / Val(In0)
        Else
            sta = 0
        End If
        ImDep = Val(che5) + sta
        Numtmp1 = 8
        NUMEROS2(str, ImDep, Numtmp1)
        che5 = str
        AA = Mid(it1, 6, 6)
        AL = Mid(it1, 12, 6)
        Dim AA1 As String
        AA1 = AA
        Dim AL1 As String
        AL1 = AL
        Rtt1 = Mid(it1, 374, 11)
        Rt01 = Mid(it1, 386, 11)
        Rtt0 = Mid(it1, 398, 11)
        ' The master lookup runs for the first record (isr = 0) and for later records sent through
        ' SIG (isr1 = 1). espe prints the body without a header.
        If isr = 0 Or isr1 = 1 Then GoTo M2
espe:
        TOTP = 0
        GoTo IND
fin:
        ' fin marks that a receipt has been drawn (isr = 1), so the next match is charged against
        ' the page budget in SIG.
        trAnt = Mid(it1, 1, 4)
        isr = 1
        rfcCT = 1
        acumulado = 0
AVANZA:
        ' The progress bar is updated before RC moves to the next record.
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo VOL
M2:
        ' con0 is never reset, so the master search resumes at the last match. A master record
        ' lying before con0 is not found, in which case isr1 is cleared and the body prints
        ' without a header.
        If con0 > LOF(2) / 600 Then
            isr1 = 0
            GoTo espe
        End If
        FileGet(2, it2, con0, True)
        ' Master and movement records are matched on their first four characters, the employee
        ' code.
        If Strings.Left(it2, 4) = Strings.Left(it1, 4) Then
            GoTo ALV
        Else
            GoTo NO
        End If
ESI:
        ' The printed name joins 22 characters at position 6 with 15 characters at position 127 of
        ' the master record, with each "$" replaced by a space.
        LetraG = Mid(it2, 6, 22) & Mid(it2, 127, 15)
        For I1 = 1 To Len(LetraG)
            If Mid(LetraG, I1, 1) = "$" Then
                Mid(LetraG, I1, 1) = " "
            End If
        Next
        nomTr = LetraG
        Ndep = Mid(it2, 28, 10) & Mid(it2, 124, 3)
        ND1 = Mid(it2, 38, 11)
        ND2 = Mid(it2, 50, 11)
        Letra1 = Mid(it2, 93, 18)
        Letra5 = Mid(it2, 161, 20)
        ' Working hours come as two-digit hours and minutes and are capped at 8; for example, "09"
        ' and "30" give 9.5, which becomes 8.
        A2 = Val(Mid(it2, 157, 2))
        A21 = Val(Mid(it2, 159, 2))
        HorDia = A2 + A21 / 60
        If HorDia > 8 Then HorDia = 8
        ' When che3 is positive, the double-overtime amount is che41 hours at the hourly rate
        ' SalDia / HorDia, times 2; for example, 3 hours at 400 / 8 = 50 gives 300. Otherwise all
        ' of Che9 counts as double overtime.
        If Val(che3) > 0 Then
            ImDep = Val(che41) * (Val(SalDia) / HorDia) * 2
            Numtmp1 = 11
            NUMEROS(str, ImDep, Numtmp1)
            T2 = str
        Else
            ImDep = Val(Che9)
            Numtmp1 = 11
            NUMEROS(str, ImDep, Numtmp1)
            T2 = str
        End If
        ' T3 is the part of Che9 left after T2 and is listed as triple overtime; when T2 took all
        ' of Che9, T3 is 0 and not listed.
        ImDep = Val(Che9) - Val(T2)
        Numtmp1 = 11
        NUMEROS(str, ImDep, Numtmp1)
        T3 = str
        ImDep = Val(che41) + Val(che3)
        NumBas = 8
        NUMEROS(str, ImDep, NumBas)
        Sueldos = str
        ' Header block: one blank heading line, posX blank body lines, then the employee code and
        ' name, the department name with the vacation value and daily wage, the department and
        ' period dates, and two blank lines.
        e.Graphics.DrawString(SpC & " ", pFuC, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        For Numtmp1 = 1 To posX
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        Next
        pFuTitV = pFuTitV + pFuTitC
        e.Graphics.DrawString(SpC & Space(20) & Mid(it2, 1, 4) & " " & nomTr, pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        pFuTitV = pFuTitV + pFuTitH
        e.Graphics.DrawString(SpC & Space(20) & Strings.Left(N, 15) & "        " & Letra5 & "         " & che5 & "         " & SalDia, pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        pFuTitV = pFuTitV + pFuTitH
        e.Graphics.DrawString(SpC & Space(20) & Ndep & "         " & ND1 & "                    " & AA & " AL " & AL, pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        pFuTitV = pFuTitV + pFuTitH
        e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        pFuTitV = pFuTitV + pFuTitH
        e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        isr1 = 0
        GoTo espe
NO:
        con0 = con0 + 1
        GoTo M2
SIG:
        ' SIG charges each later receipt against a 53-row page budget: 27 rows in formats 1 and 3,
        ' and 18 otherwise. In formats 1 and 3, a third receipt takes Ren2 from 28 to 55 and ends
        ' the page via FINAL. In the other formats, Ren2 wraps back to 1 and drawing continues.
        If Val(recibo) = 1 Or Val(recibo) = 3 Then
            Ren2 = Ren2 + 27
        Else
            Ren2 = Ren2 + 18
        End If
        If Val(recibo) = 1 Or Val(recibo) = 3 Then
        Else
            If Ren2 > 53 Then
                Ren2 = 1
                GoTo DUT
            End If
        End If
        If Ren2 > 53 Then GoTo FINAL
DUT:
        If Kla = 1 Then GoTo SIG1
        If Kla = 2 Then GoTo SINP
BUSCAD:
        While 1
            ' Linear search of the department file from record 1. If no record matches, TOT stays
            ' empty.
            If Ren3 > LOF(3) / 150 Or Ren3 < 1 Then GoTo VA
            FileGet(3, it3, Ren3, True)
            ' The department code sits at position 4 of the 150-byte department record and its
            ' 40-character name at position 12; the first match ends the search.
            If Mid(it3, 4, 2) = depo Then
                TOT = Mid(it3, 12, 40)
            Else
                GoTo AKI
            End If
            GoTo VA
AKI:        Ren3 = Ren3 + 1
        End While
IND:
        ' The salary line is ch4 minus the seventh-day amount T4T, so the two appear separately.
        ' Each list entry is a 19-character label followed by an 11-character amount, and con1 and
        ' con2 point one past the last entry.
        ImDep = Val(ch4) - Val(T4T)
        NumBas = 11
        NUMEROS(str, ImDep, NumBas)
        vr1 = str
        If Val(vr1) > 0 Then
            rec1T(con1) = "Sueldo             " & vr1
            con1 = con1 + 1
        End If
        If Val(T4T) > 0 Then
            rec1T(con1) = "Septimo Dia        " & T4T
            con1 = con1 + 1
        End If
        If Val(T2) > 0 Then
            rec1T(con1) = "Horas Extras Dobles" & T2
            con1 = con1 + 1
        End If
        If Val(T3) > 0 Then
            rec1T(con1) = "Horas Extras Triple" & T3
            con1 = con1 + 1
        End If
        If Val(che) > 0 Then
            rec1T(con1) = Nmen4 & che
            con1 = con1 + 1
        End If
        If Val(chi) > 0 Then
            rec1T(con1) = Nmen3 & chi
            con1 = con1 + 1
        End If
        If Val(che16) > 0 Then
            rec1T(con1) = Nmen2 & che16
            con1 = con1 + 1
        End If
        If Val(ch0) > 0 Then
            rec1T(con1) = Nmen1 & ch0
            con1 = con1 + 1
        End If
        If Val(Che14) > 0 Then
            rec1T(con1) = Nmas3 & Che14
            con1 = con1 + 1
        End If
        If Val(An5) > 0 Then
            rec1T(con1) = "ISR A FAVOR ANUAL  " & An5
            con1 = con1 + 1
        End If
        If Val(An4) > 0 Then
            rec1T(con1) = "ISR AJUSTADO SUBSID" & An4
            con1 = con1 + 1
        End If
        If Val(An3) > 0 Then
            rec1T(con1) = "SUBSIDI PAG. ERROR " & An3
            con1 = con1 + 1
        End If
        If Val(Che1) > 0 Then
            rec1T(con1) = "PTU                " & Che1
            con1 = con1 + 1
        End If
        If Val(che18) > 0 Then
            rec1T(con1) = "Aguinaldo          " & che18
            con1 = con1 + 1
        End If
        ImDep = Val(che17) - Val(t0T)
        NumBas = 11
        NUMEROS(str, ImDep, NumBas)
        Tm1 = str
        If Val(Tm1) > 0 Then
            rec1T(con1) = "Vacaciones         " & Tm1
            con1 = con1 + 1
        End If
        If Val(t0T) > 0 Then
            rec1T(con1) = "Septimo Dia Vac.   " & t0T
            con1 = con1 + 1
        End If
        If Val(che24) > 0 Then
            rec1T(con1) = "Prima Vacacional   " & che24
            con1 = con1 + 1
        End If
        If Val(che2) > 0 Then
            rec1T(con1) = "Prima Dominical    " & che2
            con1 = con1 + 1
        End If
        If Val(che23) > 0 Then
            rec1T(con1) = Nmas4 & che23
            con1 = con1 + 1
        End If
        If Val(Che25) > 0 Then
            rec1T(con1) = "Subsidio P/ Empleo " & Che25
            con1 = con1 + 1
        End If
        If Val(Rtt1) > 0 Then
            rec1T(con1) = "Indem 90 Dias      " & Rtt1
            con1 = con1 + 1
        End If
        If Val(Rt01) > 0 Then
            rec1T(con1) = "Indem 20 Dias      " & Rt01
            con1 = con1 + 1
        End If
        If Val(Rtt0) > 0 Then
            rec1T(con1) = "Prima Antiguedad   " & Rtt0
            con1 = con1 + 1
        End If
        ' A Che8 starting with "-" is listed as an employment-subsidy earning, and no ISR is
        ' deducted (Nop2 is zero). Otherwise Che8 becomes the ISR deduction through Nop2, and the
        ' subsidy is zero. Right(Che8, 11) drops the first character of the 12-character field.
        If Strings.Left(Che8, 1) = "-" Then
            SS4C2 = Strings.Right(Che8, 11)
            Nop2 = "      0.0"
        Else
            Nop2 = Strings.Right(Che8, 11)
            SS4C2 = "        .00"
            GoTo BOB1
        End If
        rec1T(con1) = "Subsidio P/ Empleo " & SS4C2
        con1 = con1 + 1
BOB1:
        If Strings.Left(Che8, 1) = "-" Then
        Else
            If Val(Strings.Right(Che8, 11)) > 0 Then
                rec2T(con2) = "ISR                " & Strings.Right(Che8, 11)
                con2 = con2 + 1
            End If
        End If
        If Val(ch5) > 0 Then
            rec2T(con2) = "IMSS               " & ch5
            con2 = con2 + 1
        End If
        If Val(T4) > 0 Then
            rec2T(con2) = "R.C.V.             " & T4
            con2 = con2 + 1
        End If
        If Val(T9) > 0 Then
            rec2T(con2) = NUmas3 & T9
            con2 = con2 + 1
        End If
        If Val(An31) > 0 Then
            rec2T(con2) = "ISR A PAGAR ANUAL  " & An31
            con2 = con2 + 1
        End If
        If Val(An32) > 0 Then
            rec2T(con2) = "AJUSTE AL SUBSIDIO " & An32
            con2 = con2 + 1
        End If
        If Val(An33) > 0 Then
            rec2T(con2) = "AJUSTE EN SUB.PAGAD" & An33
            con2 = con2 + 1
        End If
        If Val(che10) > 0 Then
            rec2T(con2) = "INFONAVIT          " & che10
            con2 = con2 + 1
        End If
        If Val(che22) > 0 Then
            rec2T(con2) = "FONACOT 1          " & che22
            con2 = con2 + 1
        End If
        If Val(t6) > 0 Then
            rec2T(con2) = NUmas4 & t6
            con2 = con2 + 1
        End If
        If Val(che21) > 0 Then
            rec2T(con2) = NUNo4 & che21
            con2 = con2 + 1
        End If
        If Val(che13) > 0 Then
            rec2T(con2) = NUNo3 & che13
            con2 = con2 + 1
        End If
        If Val(che6) > 0 Then
            rec2T(con2) = NUNo2 & che6
            con2 = con2 + 1
        End If
        ' FALTAS.TXT chooses the label of the che15 deduction: 0 or 3 give the alimony label, any
        ' other value the savings-fund label. FALTAS1.TXT does the same for cheAho below.
        If FALTAS4 = 0 Or FALTAS4 = 3 Then
            DRU = "Pension Alimenticia"
        Else
            DRU = "Fondo de Ahorro    "
        End If
        If Val(che15) > 0 Then
            rec2T(con2) = DRU & che15
            con2 = con2 + 1
        End If
        If vac1 = 0 Or vac1 = 3 Then
            CONTRAC = "Pension Alimenticia"
        Else
            CONTRAC = "Fondo de Ahorro    "
        End If
        If Val(cheAho) > 0 Then
            rec2T(con2) = CONTRAC & cheAho
            con2 = con2 + 1
        End If
        If Val(t5) > 0 Then
            rec2T(con2) = NUNo1 & t5
            con2 = con2 + 1
        End If
        If Val(ch3) > 0 Then
            rec2T(con2) = NUmas5 & ch3
            con2 = con2 + 1
        End If
        ' Both lists print side by side for as many lines as the longer one, with the shorter list
        ' padded with blanks. Each line holds both labels, 31 spaces, then both amounts, so labels
        ' and amounts form four columns. The output is capped at 24 lines.
        If con1 > con2 Then
        Else
            GoTo TRK
        End If
        For Numtmp1 = 1 To 24
            If Numtmp1 = con1 Then Exit For
            If Numtmp1 >= con2 Then rec2T(Numtmp1) = Space(30)
            RR1 = Space(5) & Mid(rec1T(Numtmp1), 1, 19) & Mid(rec2T(Numtmp1), 1, 19)
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & RR1 & Space(31) & Mid(rec1T(Numtmp1), 20, 11) & Mid(rec2T(Numtmp1), 20, 11), pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        Next
FOC:
        ' FOC pads the concept block with blank lines up to pxC + 1, or up to pxC for the third
        ' receipt of a group (C = 2), so each receipt keeps a fixed height. For example, 6 concept
        ' lines, pxC = 12 and C not 2 give 7 blank lines, 13 in all.
        If C = 2 Then
            C1 = pxC
        Else
            C1 = pxC + 1
        End If
        For SS4C = Numtmp1 To C1
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & " ", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        Next
        GoTo FUE

TRK:

        ' Mirror of the loop above, used when deductions are at least as many as earnings;
        ' reaching con2 jumps to FOC for the padding.
        For Numtmp1 = 1 To 24
            If Numtmp1 = con2 Then GoTo FOC
            If Numtmp1 >= con1 Then rec1T(Numtmp1) = Space(30)
            RR1 = Space(5) & Mid(rec1T(Numtmp1), 1, 19) & Mid(rec2T(Numtmp1), 1, 19)
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & RR1 & Space(31) & Mid(rec1T(Numtmp1), 20, 11) & Mid(rec2T(Numtmp1), 20, 11), pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        Next
FUE:
        ' Formats 1 and 3 reserve pxSu more blank lines below the concepts.
        If Val(recibo) = 1 Or Val(recibo) = 3 Then
            For Numtmp1 = 1 To pxSu
                pFuTitV = pFuTitV + pFuTitH
                e.Graphics.DrawString(SpC & " ", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
            Next
        End If

        ' SueTot adds the earning amounts. Che9 equals T2 + T3 and che17 equals the vacation line
        ' plus its seventh day, so the listed parts are not counted twice.
        SueTot = Val(Che9) + Val(che) + Val(chi) + Val(che16) + Val(ch0) + Val(Che14) + Val(Che1) + Val(che18) + Val(che17) + Val(che24) + Val(che2) + Val(An5) + Val(An4) + Val(An3) + Val(che23) + Val(Che25) + Val(Rtt1) + Val(Rt01) + Val(Rtt0)
        ' Net pay is ch4 + SueTot + subsidy SS4C2 minus every deduction, including the ISR in
        ' Nop2. For example, ch4 = 1000, SueTot = 200, no subsidy, IMSS = 50 and ISR = 100 give
        ' 1050.
        SubST = Val(ch4) + SueTot + Val(SS4C2) - (Val(ch5) + Val(che21) + Val(ch3) + Val(t5) + Val(T4) + Val(T9) + Val(An31) + Val(An32) + Val(An33) + Val(che15) + Val(cheAho) + Val(che13) + Val(che6) + Val(che10) + Val(che22) + Val(t6) + Val(Nop2))
        ImDep = Val(ch4) + SueTot + Val(SS4C2)
        NumBas = 11
        NUMEROS(str, ImDep, NumBas)
        SubsidioT = str
        ImDep = Val(ch5) + Val(Nop2) + Val(che21) + Val(ch3) + Val(t5) + Val(T4) + Val(T9) + Val(An31) + Val(An32) + Val(An33) + Val(che15) + Val(cheAho) + Val(che13) + Val(che6) + Val(che10) + Val(che22) + Val(t6)
        NumBas = 11
        NUMEROS(str, ImDep, NumBas)
        LiquidoT = str
        ImDep = SubST
        NumBas = 11
        NUMEROS(str, ImDep, NumBas)
        TotalNetos = str
        pFuTitV = pFuTitV + pFuTitH
        e.Graphics.DrawString(SpC & Space(5) & "Subsidio P/ Empleo calculado        = " & che11, pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        pFuTitV = pFuTitV + pFuTitH
        ' The net total is drawn twice on one line, the second time after a dollar sign near the
        ' right.
        e.Graphics.DrawString(SpC & Space(8) & TotalNetos & Space(48) & "                 $" & TotalNetos, pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        C = C + 1
        ' For formats 0 and 2, C counts receipts in groups of three: the third resets C and gets
        ' no trailing blank lines, while the others get five.
        If (Val(recibo) = 0 Or Val(recibo) = 2) And C = 3 Then
            C = 0
        Else
            If Val(recibo) = 1 Or Val(recibo) = 3 Then
                ' In formats 1 and 3 two receipts fill a page. The first (Ren2 still 1) gets three
                ' blank lines as a gap; the second (Ren2 = 28 after SIG) gets none.
                If Ren2 >= 27 Then GoTo KLOP
            End If
            If Val(recibo) = 1 Or Val(recibo) = 3 Then
                pFuTitV = pFuTitV + pFuTitH
                e.Graphics.DrawString(SpC & " ", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
                pFuTitV = pFuTitV + pFuTitH
                e.Graphics.DrawString(SpC & " ", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
                pFuTitV = pFuTitV + pFuTitH
                e.Graphics.DrawString(SpC & " ", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
                GoTo KLOP
            End If
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
            pFuTitV = pFuTitV + pFuTitH
            e.Graphics.DrawString(SpC & "", pFu, System.Drawing.Brushes.Black, hIzq, pFuTitV)
        End If

KLOP:
        ' Only the first 24 slots are cleared, matching the 24-line cap on printing; the counters
        ' return to 1 for the next receipt.
        For Numtmp1 = 1 To 24
            rec1T(Numtmp1) = ""
            rec2T(Numtmp1) = ""
        Next
        con1 = 1
        con2 = 1
        GoTo fin
SIG1:
        ' X1 = 0 means no record matched the filter. The user is told the department has no data,
        ' every file is closed, and duro18_LOAD1 is called before cleanup.
        If X1 = 0 Then
        Else
            GoTo KOP
        End If
        MsgBox("El Departamento " & DEP & " no se ha capturado")
        FileClose()
        duro18_LOAD1(Me, New System.EventArgs)
        GoTo KOP
FINAL:
        ' The record that did not fit was read but not drawn. Stepping RC back makes the next page
        ' start with it, since the next call adds one first. More pages are requested only while
        ' RC is below the record count.
        RC = RC - 1
        If RC < LOF(1) / 600 Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

KOP:
        ' FileClose with no arguments closes every open file, including the movement, master and
        ' department files. The fonts are disposed because each page call creates new ones.
        FileClose()
        ProgressBar1.Visible = False
        pFu.Dispose()
        pFuC.Dispose()
    End Sub

#End Region
End Class
