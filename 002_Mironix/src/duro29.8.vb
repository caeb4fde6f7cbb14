' Builds an on-screen report that splits each employee's payroll earnings within a date range into
' a taxable total and seven exempt columns, followed by grand totals. imprimir3 first claims the
' company through a lock test and a duro291 marker file, checks the Combo1 and Combo2 dates, and
' loads settings from small text files. It then copies matching payroll records into the NOMAS
' work file. Next it walks NOMAS, grouping consecutive records by their four-character key, joins
' each group to its MSTNOM master record, and writes lines to List1. Control moves by GoTo between
' numbered labels, and accumulators such as IAG, IAE, XE1 to XE8, the T totals, RC and HO are not
' declared in this routine.
Partial Public Class duro29
    Inherits System.Windows.Forms.Form

    Private Sub imprimir3()
        Dim RCPC6, TOMES, DIFEL, diam, FINMES, H1, H2, H3 As Double
        Dim FO, TRDS, RIS, TDIS, RSDI, TDEP, IAE1, RCSM5 As Double
        Dim X4, FAC1, DDFONDO As String
        Dim PerEss, AssessEss As String
        Dim EXEPT, REFA, APTU, LVAC As Double
        Dim CPPTU, PIIR, FIF1, FIS, PT7, PT3B, PT4, PC3, PE3, PER8, PE2, PE1, PE, PI4E, CPB1, PI4, PI2, PI1, PI, NCP, RESU As String
        Dim Si1 As Double
        Dim CPTU, PRIMAVT, SDTNOR, BASE2, DIA9, WSD As String
        Dim RE1 As Double
        Dim CLAVEANT, CLAVEF As String
        Dim KC As Double
        Dim FECDIA As String
        Dim R6, LX0, SP8, XL0, LA7 As Double
        Dim T20 As Single
        Dim ID4, RNOM4, LR As Double
        Dim L20 As String
        Dim RECORD4 As Double
        Dim RRAZN As String
        Dim NNP, NCNT, ANOO As Double
        Dim FAUSMG, CLA2, CLA1, CLA4 As String
        Dim VT1, PRD As Double
        Dim CLA5, CLA6, CLAVE4, jem As String
        Dim ENTERO, GA7, LLG, LSMX, LSDI, LSIC, LH6, TH3, TH2, TH1, AC5, TC5, ENFAT, FECVAL, JG, RE2, RE21, MSOP, JCP1 As Double
        Dim FAC3, GRUP As String
        Dim umamcia As Double
        Dim TIPO As String
        Dim SUELDOM, EXENTO, DE8 As Double
        Dim FILACT2, FILACT1, FILACT, incdesp As String
        Dim PT6 As String
        Dim OTRO5, TOMILL, ICPTU, IP1, NCP1, NCP2, TOTAL6, FATP, IMSS3, ANO1, ANT1, DIAS, DIFELD1, DIFELD, MESD, ANOSD, RECC, DAC As Double
        Dim SEC89, SE1, FAC, SecC, REFE, SIGLO4, REF2, PORC, TPK9, TPK8, TPK7, TPK6, TPK5, TPK4, TPK3, TPK2, TPK1 As String
        Dim IF24, IF23, IF22, IF21, IF20, IF19, IF18, IF17, IF16, IF15, IF14, IF13, IF12, IF11, IF10, IF9, CORTE4AA, FAC1AA, IF8, IF7, IF6, IF5, IF4, IF3, IF2, IF1, PISI, TOTAL2, ISR, TOTAL5, TOTAL4, TOTAL3, TOTAL1 As Double
        Dim PK9, PK8, PK7, PK6, PK5, PK4, PK3, PK2, PK1, REFE4, REFE3, REFE2, SIGLO3, SIGLO2, SIGLO1 As String
        Dim SALDO, HORAS, EXIND, EXIND2, EXIND1, DIAS12, FACT, INDEM, GRAVPT, XANUAL, XPERC, XFISD, XAPTU, TOPE, XFIS15, XFIF, XFIS, XDIAS, INFO, ACL2PT8 As Double
        Dim NETO, PCRE1, PCRE, FIF3, FIF2, FIF, WS, PE91, PE9, PER9, PT8, PT5, PC11, PE5, PT1, PT2, PT3, PC2, PC1, PE4, PIF3, PIF, PI3, CPTUTOT, GC, CPTUT, GCT As String
        Dim ENT2, ENT1 As Double
        Dim DEPTO, BASE4, BASE3, BASE, FECDIAS, FACTOR As String
        Dim vacphk, PRIMER As Double
        Dim YY, CLAVE7, DEPNOM As String
        Dim ppp As Double
        Dim AA4 As String
        Dim DIASDEL As Double
        Dim CORTE7, BOLED, T21, TT2, CLA3 As String
        Dim W2, W1, NN7, REJU, RI, REC1, IK, JCP As Double
        Dim AL4, FECHA1, IAE11, RE3, CORTE3, MIF, M2V, M1V, FACU, CDPTO As String
        Dim P9, PTAC4, PTAC3, PTAD, ANTIG, FISR, SDIAS, MG2, POS, CUOTA As Double

        ' The company code read into jem is appended to most of the data file names below, so each
        ' company has its own set of files.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, jem)
        FileClose(1)
        ' From here on, any file error jumps to 11111 (through 11113, which removes the duro291
        ' marker, once it is made). The loop below writes, deletes and renames per-company files
        ' five times, so a failure there is reported as another user holding this company.
        On Error GoTo 11111
        Dim RDS As String
        ' RDS holds five characters, matching the record length 5 used for both errorred files, so
        ' each FilePut writes exactly one record.
        RDS = Space(5)
        RDS = "Error"
        Dim i1 As Double
        For i1 = 1 To 5
            FileOpen(1, La400.Text + "errorred" + jem + ".txt", OpenMode.Random, , , 5)
            FilePut(1, RDS, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + jem + ".txt", OpenMode.Random, , , 5)
            FilePut(1, RDS, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + jem + ".txt")
            Rename(La400.Text + "errorred1" + jem + ".txt", La400.Text + "errorred" + jem + ".txt")
        Next
        ' All five rounds succeeded; FileClose with no argument closes every open channel before
        ' the marker wait at label 2.
        FileClose()
        GoTo 2
11113:  FileClose()
        ' Reached only through 11113, after this run's marker may exist; the Dir test lets it run
        ' even if the marker is already gone, and it then falls into the 11111 message.
        If Dir(La400.Text + "duro291" + jem + ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text + "duro291" + jem + ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        ' 11112 is the empty label just before End Sub, so a failed lock test leaves without
        ' touching the marker or the form.
        GoTo 11112
2:      If Dir(La400.Text + "duro291" + jem + ".txt", FileAttribute.Normal) <> "" Then GoTo 2
        ' Marker for this run. It is removed at 16000, or at 11113 on an error, so that a waiting
        ' run at 2 can proceed.
        FileOpen(1, La400.Text + "duro291" + jem + ".txt", OpenMode.Output)
        ' Label 2 above re-tests the marker in a tight loop with no pause, so this run waits for
        ' as long as another run keeps its duro291 file; only the file's existence is tested in
        ' this routine, not the value written here.
        PrintLine(1, 1)
        FileClose(1)
        ' From here an error goes to 11113 instead, which also removes this run's marker before
        ' showing the message.
        On Error GoTo 11113
        FECHA1 = Combo1.Text
        ' FECHAS sets FECVAL to 0 for an accepted date; any other value rejects Combo1 with its
        ' text selected, deletes the marker and leaves.
        FECHAS(FECHA1, FECVAL)
        If FECVAL = 0 Then GoTo 12 Else MsgBox("La fecha esta incorrecta") : Combo1.Focus() : Combo1.SelectionStart = 0 : Combo1.SelectionLength = Len(Combo1.Text) : Kill(La400.Text + "duro291" + jem + ".txt") : Exit Sub
12:     FECHA1 = Combo2.Text
        ' Same check for the end date in Combo2.
        FECHAS(FECHA1, FECVAL) : If FECVAL = 0 Then GoTo 20 Else MsgBox("La fecha esta incorrecta") : Combo2.Focus() : Combo2.SelectionStart = 0 : Combo2.SelectionLength = Len(Combo2.Text) : Kill(La400.Text + "duro291" + jem + ".txt") : Exit Sub
20:     List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        Dim RECORD2, RECORD20, CORTE4, RECORD1 As String
        ' FileGet with StringIsFixedLength True reads as many characters as the string already
        ' holds, so these buffers are pre-sized to the record lengths they read: 600 for NOM,
        ' NOMAS and MSTNOM, 150 for MSTDEP.
        RECORD2 = Space(600)
        RECORD20 = Space(600)
        CORTE4 = Space(150)
        RECORD1 = Space(600)
        Dim RECORD7, RECORD75, RECCIA, RECORD40 As String
        ' 72 matches the DEDUCA and PERCEA records and 325 the CIA record.
        RECORD7 = Space(72) : RECORD75 = Space(72) : RECCIA = Space(325)
        ' Values are read in file order, so this sequence must match the file's layout; T20
        ' becomes the font size of RFONT.
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, LR)
        Input(1, RNOM4)
        Input(1, ID4)
        Input(1, T20)
        Input(1, LA7)
        Input(1, XL0)
        Input(1, SP8)
        Input(1, LX0)
        FileClose(1)
        ' LINEAS.TXT is positional too; TC5 sizes AL4, and the last value ENFAT selects bold when
        ' nonzero, regular otherwise.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, TH1)
        Input(1, TH2)
        Input(1, TH3)
        Input(1, LH6)
        Input(1, LSIC)
        Input(1, LSDI)
        Input(1, LSMX)
        Input(1, LLG)
        Input(1, AC5)
        Input(1, TC5)
        AL4 = Space(TC5)
        Input(1, ENFAT)
        FileClose(1)
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, L20)
        FileClose(1)
        Dim RFONT As Font
        Dim ay0 As Single
        If ENFAT = 0 Then
            RFONT = New Font(L20, T20, FontStyle.Regular)
        Else
            RFONT = New Font(L20, T20, FontStyle.Bold)
        End If
        ay0 = 0
31:     FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        ' A GA7 of 0 turns the group filter off at label 270, whatever Text2 holds.
        Input(1, GA7)
        FileClose(1)
41:     FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, ENTERO)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, jem)
        FileClose(1)
        Dim CORTE5, CORTE11, CORTE1 As String
        Dim BEN10, BEN9, BEN8, BEN60, BEN61, BEN62 As String
        Dim BEN1, BEN2, BEN3, BEN40, BEN5, BEN6 As String
70:     FileOpen(1, La400.Text + "DEDUCA" + jem + ".TXT", OpenMode.Random, , , 72)
        ' Only the first 72-character record is used; it holds six nine-character captions at a
        ' 12-character stride (positions 1, 13, 25, 37, 49, 61).
        FileGet(1, RECORD75, 1, True)
        FileClose()
        BEN10 = Mid(RECORD75, 1, 9)
        BEN9 = Mid(RECORD75, 13, 9)
        BEN8 = Mid(RECORD75, 25, 9)
        BEN60 = Mid(RECORD75, 37, 9)
        BEN61 = Mid(RECORD75, 49, 9)
        BEN62 = Mid(RECORD75, 61, 9)
        FileClose(1)

92:     FileOpen(1, La400.Text + "PERCEA" + jem + ".TXT", OpenMode.Random, , , 72)
        ' Same layout for PERCEA; BEN40, the fourth caption, is later tested for a PRODUCTI prefix
        ' to decide whether PE2 gets its own exemption cap.
        FileGet(1, RECORD7, 1, True)
        FileClose()
        BEN1 = Mid(RECORD7, 1, 9)
        BEN2 = Mid(RECORD7, 13, 9)
        BEN3 = Mid(RECORD7, 25, 9)
        BEN40 = Mid(RECORD7, 37, 9)
        BEN5 = Mid(RECORD7, 49, 9)
        BEN6 = Mid(RECORD7, 61, 9)
        FileClose(1)
100:    FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, jem)
        FileClose(1)
        JCP = 1
        Dim GY4(100) As String
        FileOpen(1, La400.Text + "GRAEXE" + jem + ".TXT", OpenMode.Input)
        ' A GRUP of "S" makes every later split put the whole amount into the taxable total IAG
        ' and skip the exemption caps.
        Input(1, GRUP)
        FileClose(1)
150:    FileOpen(1, La400.Text + "CIA" + jem + ".TXT", OpenMode.Random, , , 325)
        ' Only the first 255 characters of the 325-character company record are kept in RECORD40.
        FileGet(1, RECCIA, 1, True)
        RECORD40 = Strings.Left(RECCIA, 255)
        FileClose(1)
155:    CORTE5 = Mid(RECORD40, 58, 15)
        CORTE1 = Mid(RECORD40, 86, 15)
        CORTE11 = Mid(RECORD40, 114, 15)
        RECORD40 = Mid(RECORD40, 1, 40)
        FileClose(1)
        Dim RRAZ, CLAVE5, CLAVE6 As String
        CLAVE6 = "0000000000"
130:    FileOpen(1, La400.Text + "FEDIA" + jem + ".TXT", OpenMode.Input)
        ' The last two characters of CLAVE4 choose which NOM file is scanned (NOM, those two
        ' characters, then jem).
        Input(1, CLAVE4)
        FileClose(1)
140:    FileOpen(2, La400.Text + "MSTNOM" + jem + ".TXT", OpenMode.Random, , , 600)
        ' MSTNOM on channel 2 and MSTDEP on channel 4 stay open through the filtering phase; the
        ' department scans at 2040 read channel 4.
        FileOpen(4, La400.Text + "MSTDEP" + jem + ".TXT", OpenMode.Random, , , 150)
        ' The department code in Text3 is padded to two digits: an employee code typed with no
        ' department becomes "00" plus that code, and "5" becomes "05", so Left(CLA5, 2) is the
        ' department part.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        If Len(Text3.Text) = 1 Then Text3.Text = "0" + Text3.Text
        Dim DEFL As String
        ' The leading space makes DEFL a single space rather than an empty string when Combo3 is
        ' empty.
        DEFL = Strings.Right(" " + Combo3.Text, 1)
270:    If GA7 = 0 Then GoTo 300
        ' Group filter: the scan at 2040 collects into GY4 every department whose group field
        ' matches. Because CLA5 is still empty when the scan returns to 312, the department filter
        ' from Text3 and Text4 is bypassed.
        CLA6 = Text2.Text
290:    If CLA6 = "" Then GoTo 300
        ' Pads and keeps the last two characters: "7" becomes "07" and "123" becomes "23".
        CLA6 = Strings.Right("00" + CLA6, 2)
        ' REC1 tells the shared scan where 2111 returns: 1 goes back to 312, 2 goes to 317.
        IK = 1 : REC1 = 1 : GoTo 2040
300:    CLA5 = Text3.Text + Text4.Text
312:    If CLA5 = "" Then GoTo 320
313:    VT1 = 0 : PRD = 0 : RI = 1 : HO = 1
314:    CLA4 = Strings.Left(CLA5, 2)
        ' CLA4 is the department part of the filter; "00" means any department, so records are
        ' matched on the employee digits alone.
        CLA4 = Strings.Right("00" + CLA4, 2)
315:    If CLA4 = "00" Then GoTo 320
316:    IK = 1 : REC1 = 2
        ' Looks up the department so an unknown code is reported at 317 before any file is
        ' scanned; a match also sets DEPNOM and RRAZN.
        GoTo 2040
317:    If REJU = 1 Then REJU = 0 : MsgBox("El Departamento no existe.") : GoTo 15000
320:    CLA1 = Combo1.Text : CLA2 = Combo2.Text
1390:
1400:   CLA3 = "NOM" + Strings.Right(CLAVE4, 2) + jem + ".TXT"
1460:   FileOpen(3, La400.Text + CLA3, OpenMode.Random, , , 600)
        NN7 = 1
        ' An empty NOM file closes every channel and goes straight to 16000, which removes the
        ' marker without producing a report.
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ' LOF / 600 is the record count of the 600-byte NOM file, and the progress bar spans it.
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:   FileOpen(1, La400.Text + "NOMAS" + jem + ".TXT", OpenMode.Random, , , 600)
        ' P9 is the next record number to write in NOMAS; W1 becomes the running record pointer
        ' into MSTNOM.
        W1 = 1 : W2 = 0 : RI = 1 : P9 = 1
1480:   TT2 = "######.##"
        T21 = "#####.##"
1490:   CLA1 = Strings.Right(CLA1, 2) + Mid(CLA1, 3, 2) + Strings.Left(CLA1, 2)
        ' Both range dates are typed DDMMYY and are turned into YYMMDD so that plain string
        ' comparison orders them by date, e.g. "150324" becomes "240315"; record dates in CORTE7
        ' get the same treatment at 1570.
        CLA2 = Strings.Right(CLA2, 2) + Mid(CLA2, 3, 2) + Strings.Left(CLA2, 2)
1500:   If NN7 > LOF(3) / 600 Then GoTo 2200
1510:   FileGet(3, RECORD2, NN7, True)
1540:   BOLED = Mid(RECORD2, 191, 2) + Mid(RECORD2, 1, 4)
1550:   CORTE7 = Mid(RECORD2, 12, 6)
1570:   CORTE7 = Strings.Right(CORTE7, 2) + Mid(CORTE7, 3, 2) + Mid(CORTE7, 1, 2)
1580:   DIAMES(FAUSMG, CORTE7, ANOO)
1581:   DIASDEL = Val(Strings.Left(CORTE7, 2))
1590:   If NCNT < 0 Then AA4 = Mid(CORTE7, 3, 2) : AA4 = Val(AA4) : AA4 = AA4 + 1 : AA4 = Str(CDbl(AA4)) : AA4 = Strings.Right("00" + Strings.Right(AA4, Len(AA4) - 1), 2) : Mid(CORTE7, 3, 2) = AA4
1600:   If CLA6 = "" Then GoTo 1610 Else GoTo 1640
1610:   If CLA5 = "" Then GoTo 1630
1611:   If CLA4 = "00" Then GoTo 1612 Else GoTo 1620
1612:   If Val(Mid(RECORD2, 95, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 3, Len(CLA5) - 2) = Strings.Right(CLA5, Len(CLA5) - 2) Then JG = 1 : GoTo 1615
        ' A record with a positive amount at position 95, 257 or 59 jumps to 1615. That test uses
        ' a lower bound built from the first pair of CLA1 and "0101", January 1 of its year,
        ' instead of CLA1 itself. This lets that year's earlier records reach NOMAS, and 2563
        ' later adds them to RE21, RE2 and MSOP.
        If Val(Mid(RECORD2, 257, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 3, Len(CLA5) - 2) = Strings.Right(CLA5, Len(CLA5) - 2) Then JG = 1 : GoTo 1615
        ' With department "00", BOLED from position 3 on must start with the employee part of
        ' CLA5: for CLA5 "0012", a record with BOLED "051234" passes because Mid(BOLED, 3, 2) is
        ' "12". With Text3 "00" and Text4 empty, both sides are empty and every record passes.
        If Val(Mid(RECORD2, 59, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 3, Len(CLA5) - 2) = Strings.Right(CLA5, Len(CLA5) - 2) Then JG = 1 : GoTo 1615
        ' Records with an amount at 95, 257 or 59 that fail the exact range still go to 1615
        ' without setting JG, so the year-start test decides whether they are copied.
        If Val(Mid(RECORD2, 95, 12)) > 0 Then GoTo 1615
        If Val(Mid(RECORD2, 257, 12)) > 0 Then GoTo 1615
        If Val(Mid(RECORD2, 59, 12)) > 0 Then GoTo 1615
1614:   If CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 3, Len(CLA5) - 2) = Strings.Right(CLA5, Len(CLA5) - 2) Then JG = 1 : GoTo 1680 Else GoTo 1700
1615:   If CORTE7 >= Strings.Left(CLA1, 2) + "0101" And CORTE7 <= CLA2 And Mid(BOLED, 3, Len(CLA5) - 2) = Strings.Right(CLA5, Len(CLA5) - 2) Then JG = 1 : GoTo 1680 Else GoTo 1700
1620:   If Val(Mid(RECORD2, 95, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, Len(CLA5)) = CLA5 Then JG = 1 : GoTo 1622
        ' For a specific department, BOLED (the department code from position 191, then the
        ' four-character key) must start with CLA5, so "05" keeps all of department 05 and "0512"
        ' keeps only its keys beginning "12".
        If Val(Mid(RECORD2, 257, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, Len(CLA5)) = CLA5 Then JG = 1 : GoTo 1622
        If Val(Mid(RECORD2, 59, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, Len(CLA5)) = CLA5 Then JG = 1 : GoTo 1622
        If Val(Mid(RECORD2, 95, 12)) > 0 Then GoTo 1622
        If Val(Mid(RECORD2, 257, 12)) > 0 Then GoTo 1622
        If Val(Mid(RECORD2, 59, 12)) > 0 Then GoTo 1622
1621:   If CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, Len(CLA5)) = CLA5 Then JG = 1 : GoTo 1680 Else GoTo 1700
1622:   If CORTE7 >= Strings.Left(CLA1, 2) + "0101" And CORTE7 <= CLA2 And Mid(BOLED, 1, Len(CLA5)) = CLA5 Then JG = 1 : GoTo 1680 Else GoTo 1700
1630:   If Val(Mid(RECORD2, 95, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 Then JG = 1 : GoTo 1632
        ' No department or group filter applies here, only the date tests.
        If Val(Mid(RECORD2, 257, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 Then JG = 1 : GoTo 1632
        If Val(Mid(RECORD2, 59, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 Then JG = 1 : GoTo 1632
        If Val(Mid(RECORD2, 95, 12)) > 0 Then GoTo 1632
        If Val(Mid(RECORD2, 257, 12)) > 0 Then GoTo 1632
        ' Unlike 1615 and 1622, the year-start test at 1632 does not set JG, so in this unfiltered
        ' case JG reflects only records inside the exact range.
        If Val(Mid(RECORD2, 59, 12)) > 0 Then GoTo 1632
1631:   If CORTE7 >= CLA1 And CORTE7 <= CLA2 Then JG = 1 : GoTo 1680 Else GoTo 1700
1632:   If CORTE7 >= Strings.Left(CLA1, 2) + "0101" And CORTE7 <= CLA2 Then GoTo 1680 Else GoTo 1700
1640:   For ppp = 1 To JCP - 1
1650:       If Val(Mid(RECORD2, 95, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, 2) = GY4(ppp) Then JG = 1 : GoTo 1652
            ' The record's department code, the first two characters of BOLED, is compared with
            ' each code collected in GY4; the first match copies the record, and a record matching
            ' none falls through Next to 1700.
            If Val(Mid(RECORD2, 257, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, 2) = GY4(ppp) Then JG = 1 : GoTo 1652
            If Val(Mid(RECORD2, 59, 12)) > 0 And CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, 2) = GY4(ppp) Then JG = 1 : GoTo 1652
            If Val(Mid(RECORD2, 95, 12)) > 0 Then GoTo 1652
            If Val(Mid(RECORD2, 257, 12)) > 0 Then GoTo 1652
            If Val(Mid(RECORD2, 59, 12)) > 0 Then GoTo 1652
1651:       If CORTE7 >= CLA1 And CORTE7 <= CLA2 And Mid(BOLED, 1, 2) = GY4(ppp) Then JG = 1 : GoTo 1680
1652:       If CORTE7 >= Strings.Left(CLA1, 2) + "0101" And CORTE7 <= CLA2 And Mid(BOLED, 1, 2) = GY4(ppp) Then JG = 1 : GoTo 1680
1660:   Next ppp
1670:   GoTo 1700
1680:   RECORD1 = RECORD2
        ' NNP counts every record that passed the filters, including those kept out of NOMAS just
        ' below.
        NNP = NNP + 1
        ' A "9" at position 500 keeps the record out of NOMAS even though it passed the filters.
        If Mid(RECORD2, 500, 1) = "9" Then GoTo 1700
1690:   FilePut(1, RECORD1, CInt(P9), True)
        P9 = P9 + 1
1700:   ProgressBar1.Value = NN7
        ' NN7 walks the NOM file from record 1, and 1500 ends the loop once NN7 passes the record
        ' count.
        NN7 = NN7 + 1
        GoTo 1500
2040:   If IK > LOF(4) / 150 Then REJU = 1 : GoTo 2111
2050:   FileGet(4, CORTE4, IK, True)
2060:   If CLA4 = "" Then GoTo 2090
2070:   If Mid(CORTE4, 4, 2) = CLA4 Then GoTo 2080 Else GoTo 2110
2080:   DEPNOM = Mid(CORTE4, 12, 40) : GoTo 2100
2090:   If Mid(CORTE4, 6, 2) = CLA6 Then RRAZN = Mid(CORTE4, 132, 2) : GY4(JCP) = Mid(CORTE4, 4, 2) : DEPNOM = Mid(CORTE4, 82, 10) + Mid(CORTE4, 134, 17) : JCP = JCP + 1 : GoTo 2110 Else GoTo 2110
2100:   RRAZN = Mid(CORTE4, 132, 2) : REJU = 0 : GoTo 2111
2110:   IK = IK + 1 : GoTo 2040
2111:   If REC1 = 1 Then GoTo 312
        If REC1 = 2 Then GoTo 317
2200:   If JG = 1 Then GoTo 1 Else GoTo 15000
1:      FileClose()
        ' Reached from 2200 only when JG is 1, meaning at least one record matched inside the
        ' exact range; otherwise nothing is reported and 15000 closes up.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        ' RECORD4 from RECORD1.TXT selects the output: 2 suppresses the headers and every List1
        ' line, and any other value shows them.
        Input(1, RECORD4)
        FileClose(1)
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, L20)
        FileClose(1)
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, LR)
        Input(1, RNOM4)
        Input(1, ID4)
        Input(1, T20)
        Input(1, LA7)
        Input(1, XL0)
        Input(1, SP8)
        Input(1, LX0)
        FileClose(1)
        '*************************************************************************

        If RECORD4 = 1 Then GoTo 2201 Else GoTo 5
5:
2201:   FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, jem)
        FileClose(1)
        ' An INCDESP other than "S" zeroes the amount at position 84 in PT4 and CPB1, so it adds
        ' nothing to the totals or exemptions; CDPTO keeps the original.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, incdesp)
        FileClose(1)
        FileOpen(1, La400.Text + "GENPRE" + jem + ".TXT", OpenMode.Input)
        Input(1, R6)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + jem + ".TXT", OpenMode.Input)
        Input(1, FECDIA)
        FileClose(1)
        ' The UMA and MIN4 files are chosen by the last two characters of the FEDIA value, so each
        ' two-character year has its own pair.
        FileOpen(1, La400.Text + "UMA" + Strings.Right(FECDIA, 2) + ".TXT", OpenMode.Input)
        Input(1, umamcia)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN4" + Strings.Right(FECDIA, 2) + ".TXT", OpenMode.Input)
        Input(1, DE8)
        FileClose(1)
        ' DE8 is the file value divided by 100; 9275 compares the monthly salary with DE8 * 365.25
        ' / 12.
        DE8 = DE8 / 100
        FileOpen(1, La400.Text + "CIA" + jem + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, RECCIA, 1, True)
        RECORD40 = Strings.Left(RECCIA, 255)
        FileClose(1)
        RRAZ = Strings.Left(RECORD40, 45)
        CLAVE5 = Mid(RECORD40, 58, 15)
        CLAVE7 = Mid(RECORD40, 114, 12)
        YY = Strings.Right(FECDIA, 2)
        FileOpen(2, La400.Text + "MSTNOM" + jem + ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" + jem + ".TXT", OpenMode.Random, , , 150)
        ' Worked values: 22 master records give exactly 2, so vacphk is 3; 23 records give about
        ' 2.09, so Int plus 2 gives 4.
        vacphk = LOF(2) / 600 / 11
        If vacphk = Int(LOF(2) / 600 / 11) Then vacphk = Int(vacphk) + 1 Else vacphk = Int(vacphk) + 2
        FileOpen(1, La400.Text + "NOMAS" + jem + ".TXT", OpenMode.Random, , , 600)
        ' RC is advanced by one and used as the NOMAS record number at 2490, so the walk starts
        ' one past whatever RC held.
        W1 = 1 : W2 = 0 : HO = HO + 1 : RI = 1 : RC = RC + 1
        ' NOMAS can be empty even when JG is 1, because records with "9" at position 500 are
        ' counted but never written.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
2350:   CLAVE5 = "S"
2380:   GoTo 2480
2420:   If RECORD4 = 2 Then GoTo 2475
2450:   label7.Text = "REPORTE DE PERCEPCIONES DEL " + Strings.Right(CLA1, 2) + "/" + Mid(CLA1, 3, 2) + "/" + Strings.Left(CLA1, 2) + " AL " + Strings.Right(CLA2, 2) + "/" + Mid(CLA2, 3, 2) + "/" + Strings.Left(CLA2, 2)
        Label8.Text = "CLAVE    N O M B R E                         PERIODO     "
        Label9.Text = "       GRAVADAS Aguinaldo  PTU    P.VACAC. H.EXTRAS P.DOMIN. INDEMNIZ.   OTROS   TOTAL"
        ' With CALCANUAL set, the title is reworded for the annual calculation and the column
        ' captions come from CABANUAL.
        If CALCANUAL Then label7.Text = Replace(label7.Text, "REPORTE DE PERCEPCIONES", "CALCULO ANUAL") : Label9.Text = Space(6) + CABANUAL
2470:   GoTo 2476
2475:
2476:   If PRIMER = 1 Then GoTo 2560
        ' PRIMER 1 resumes at 2560 with the first NOMAS record once the headers are set.
        If PRIMER = 2 Then GoTo 3441
2480:   If JCP1 = 1 Then GoTo 2481 Else GoTo 2482
2481:   If RC > LOF(1) / 600 And RI = 1 Then GoTo 3191
2482:   If RC > LOF(1) / 600 Then KC = 1 : GoTo 2960
2490:   FileGet(1, RECORD1, RC, True)
2500:   If CLAVE5 = "S" Then GoTo 2530
2510:   If Strings.Left(RECORD1, 4) > CLAVEF Then KC = 1 : GoTo 2960
2520:   If Strings.Left(RECORD1, 4) = CLAVEF Then GoTo 2530 Else GoTo 2950
2530:   If VT1 = 0 Then PRIMER = 1 : GoTo 2420
2540:   If Mid(RECORD1, 1, 4) = CLAVEANT Then GoTo 2560
        ' A new key means the previous employee is complete. KC 2 makes 2960 print that employee,
        ' and 3180 then resumes at 2560 with this already-read record as the first of the next.
        PRD = 1
        KC = 2
        GoTo 2960
2560:   RE1 = Val(Mid(RECORD1, 18, 8))
        ' WSD is the record's department code, used at 20070 to find its pay-period code in
        ' MSTDEP.
        WSD = Mid(RECORD1, 191, 2)
        ' 19000 scales the day count into Si1 and returns to 2561, where a changed key also
        ' captures FAC3.
        GoTo 19000
2561:   If Mid(RECORD1, 1, 4) = CLAVEANT Then GoTo 2563 Else FAC3 = Mid(RECORD1, 6, 6)
2563:   FACTOR = Mid(RECORD1, 1, 4) : FECDIAS = Mid(RECORD1, 6, 6) : DIA9 = Mid(RECORD1, 12, 6) : CORTE7 = Mid(RECORD1, 12, 6)
        CORTE7 = Strings.Right(CORTE7, 2) + Mid(CORTE7, 3, 2) + Mid(CORTE7, 1, 2)
        If CORTE7 >= CLA1 And CORTE7 <= CLA2 Then GoTo 2562
        ' These three sums hold earlier payments of the amounts that 2731, 2770 and 2780 cap
        ' (positions 60, 258 and 96 carry PI2, PE3 and PI4E); 3081 to 3083 subtract them from the
        ' yearly caps.
        If Val(Mid(RECORD1, 96, 11)) > 0 Then RE21 = RE21 + Val(Mid(RECORD1, 96, 11))
        If Val(Mid(RECORD1, 60, 11)) > 0 Then RE2 = RE2 + Val(Mid(RECORD1, 60, 11))
        If Val(Mid(RECORD1, 258, 11)) > 0 Then MSOP = MSOP + Val(Mid(RECORD1, 258, 11))
        ' At 2710 such a record still triggers the master lookup when it starts a new employee,
        ' but 2720 then sends it past the splitting.
        GoTo 2710
2562:   BASE = DIA9 : BASE2 = DIA9 : BASE3 = DIA9 : BASE4 = DIA9 : DEPTO = Mid(RECORD1, 197, 8) : FAUSMG = Mid(RECORD1, 205, 8) : SDTNOR = Mid(RECORD1, 18, 8) : PRIMAVT = Mid(RECORD1, 26, 8) : CPTU = Mid(RECORD1, 481, 8)
        ' SDTNOR is replaced by Si1, the day count scaled at 19000, formatted by NUMEROS1 to eight
        ' characters.
        ENT1 = Si1 : ENT2 = 8 : NUMEROS1(RESU, ENT1, ENT2) : SDTNOR = RESU
        GCT = NCP + Mid(RECORD1, 26, 8) : CPTUT = NCP + Mid(RECORD1, 481, 8) : GC = GCT : CPTUTOT = CPTUT
        ' Each amount is sliced from a fixed position of the 600-character record and later summed
        ' with Val, so a blank field counts as zero.
        PI = Mid(RECORD1, 36, 11) : PI1 = Mid(RECORD1, 48, 11) : PI2 = Mid(RECORD1, 60, 11) : PI3 = Mid(RECORD1, 489, 2) : PI4 = Mid(RECORD1, 72, 11) : PIF = Mid(RECORD1, 156, 11) : PIF3 = Mid(RECORD1, 108, 11) : PI4E = Mid(RECORD1, 96, 11)
        FILACT = NCP + Mid(RECORD1, 501, 8) : FILACT1 = NCP + Mid(RECORD1, 509, 8) : FILACT2 = NCP + Mid(RECORD1, 517, 8) : M1V = NCP + Mid(RECORD1, 525, 8) : M2V = NCP + Mid(RECORD1, 533, 8) : MIF = NCP + Mid(RECORD1, 541, 8)
        PE = Mid(RECORD1, 222, 11) : PE1 = Mid(RECORD1, 234, 11) : PE2 = Mid(RECORD1, 246, 11) : PER8 = Mid(RECORD1, 438, 11) : PE3 = Mid(RECORD1, 258, 11) : PE4 = Mid(RECORD1, 270, 11)
        PC1 = NCP + Mid(RECORD1, 281, 8)
        PC2 = NCP + "     .00"
        PC3 = Mid(RECORD1, 180, 11)
        PT3 = NCP + Mid(RECORD1, 289, 8)
        PT2 = NCP + Mid(RECORD1, 345, 8)
        PT1 = NCP + Mid(RECORD1, 353, 8)
        PE5 = NCP + Mid(RECORD1, 361, 8)
        PC11 = NCP + Mid(RECORD1, 449, 8)
        PT3B = Mid(RECORD1, 270, 11)
        PT4 = Mid(RECORD1, 84, 11)
        CPB1 = Mid(RECORD1, 84, 11)
        If incdesp <> "S" Then CPB1 = "       0.00" : PT4 = "       0.00" : CDPTO = Mid(RECORD1, 84, 11)
        PT5 = NCP + Mid(RECORD1, 417, 8)
        PT6 = NCP + Mid(RECORD1, 337, 8)
        PT7 = Mid(RECORD1, 120, 11)
        PT8 = Mid(RECORD1, 144, 11)
        PER9 = NCP + Mid(RECORD1, 409, 8)
        PE9 = NCP + Mid(RECORD1, 457, 8)
        PE91 = NCP + Mid(RECORD1, 465, 8)
        WS = Mid(RECORD1, 191, 2)
        FIS = Mid(RECORD1, 297, 8)
        FIF = Mid(RECORD1, 305, 8)
        FIF1 = Mid(RECORD1, 313, 8)
        FIF2 = Mid(RECORD1, 321, 8)
        FIF3 = Mid(RECORD1, 329, 8)
        ' A value that reads exactly 3445 is replaced by the text 34.45, padded to the same eight
        ' characters as the other slices.
        If Val(FIF1) = 3445 Then FIF1 = "   34.45"
        ' The three indemnity amounts are reformatted to eleven characters; at 2740 their sum
        ' decides whether the seniority and indemnity exemption is worked out.
        ENT1 = Val(Mid(RECORD1, 374, 11)) : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PIIR = RESU
        ENT1 = Val(Mid(RECORD1, 386, 11)) : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : AssessEss = RESU
        ENT1 = Val(Mid(RECORD1, 398, 11)) : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PerEss = RESU
        PCRE = Mid(RECORD1, 131, 12)
        PCRE1 = Mid(RECORD1, 168, 11)
        ' NETO sums seventeen amounts; XPERC at 2730 repeats the same sum.
        ENT1 = Val(PT7) + Val(PC3) + Val(PE) + Val(PE1) + Val(PI) + Val(PE2) + Val(PER8) + Val(PE3) + Val(PI2) + Val(PI1) + Val(PI4E) + Val(PI4) + Val(FILACT) + Val(FILACT1) + Val(FILACT2) + Val(CPB1) + Val(PIIR)
        ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : NETO = RESU : CPPTU = Mid(RECORD1, 213, 8)
        ' LVAC is recomputed only when CPPTU is nonzero, which also keeps the division below from
        ' using a zero divisor.
        If Val(CPPTU) = 0 Then GoTo 9590
9582:   If Val(SDTNOR) = 0 And Val(PI1) > 0 Then
            ' Gives days to a record that has no normal days but an amount in PI1: with PI1 900
            ' and CPPTU 300, LVAC is 3.
            LVAC = Val(PI1) / Val(CPPTU)
        Else
            LVAC = 0
        End If
9590:   APTU = APTU + Val(SDTNOR) + LVAC
        ' APTU sums these days over the employee's in-range records, is reset at 3150, and feeds
        ' XAPTU at 2730.
        ENT1 = Val(SDTNOR) + LVAC : ENT2 = 8 : NUMEROS1(RESU, ENT1, ENT2) : SDTNOR = RESU
2710:   If VT1 = 0 Or PRD = 1 Then GoTo 3210
2720:   If CORTE7 >= CLA1 And CORTE7 <= CLA2 Then GoTo 2725 Else GoTo 2930
2725:   XE8 = XE8 + Val(PCRE)
2730:   If Val(PT4) = 0 Then GoTo 2731
        ' XDIAS, the days of the pay period, is 7 for any code from 1 to 6 and otherwise REFA
        ' itself.
        If REFA >= 1 And REFA <= 6 Then
            XDIAS = 7
        Else
            XDIAS = REFA
        End If
        XFIS = Val(FIS)
        XFIF = Val(FIF1)
        XFIS15 = XFIS * 15
        TOPE = XFIF * 7 * 365
        ' XAPTU falls back to 6 days when no days have been accumulated.
        If APTU = 0 Then
            XAPTU = 6
        Else
            XAPTU = APTU
        End If
        If GRUP = "S" Then
            GRAVPT = Val(PT4)
        Else
            EXEPT = XFIF * XAPTU
            XFISD = XFIS * XAPTU
            XPERC = Val(PT7) + Val(PC3) + Val(PE) + Val(PE1) + Val(PI) + Val(PE2) + Val(PER8) + Val(PE3) + Val(PI2) + Val(PI1) + Val(PI4E) + Val(PI4) + Val(FILACT) + Val(FILACT1) + Val(FILACT2) + Val(CPB1) + Val(PIIR)
            XANUAL = XPERC / XDIAS * 365 + XFIS15
            ' With FIF1 100 and APTU 7, EXEPT is 700. A PT4 of 1000 with XANUAL above TOPE leaves
            ' GRAVPT 300 to be taxed at 27301, and 700 goes to IAE, XE7 and EXENTO; at or below
            ' TOPE, the whole 1000 is exempt.
            If XANUAL > TOPE Then
                GRAVPT = Val(PT4) - EXEPT
            Else
                GRAVPT = 0
            End If
        End If
27301:  If GRAVPT < 0 Then GRAVPT = 0
        ' The clamp just above means that an EXEPT larger than PT4 yields no taxable part, and the
        ' whole PT4 then goes to the exempt side.
        If GRAVPT > 0 Then
            IAG = IAG + Val(PT4) - EXEPT
            IAE = IAE + EXEPT
            XE7 = XE7 + EXEPT
            EXENTO = EXENTO + EXEPT
        Else
            IAE = IAE + Val(PT4)
            XE7 = XE7 + Val(PT4)
            EXENTO = EXENTO + Val(PT4)
        End If
2731:   If GRUP = "S" Then
            IAG = IAG + Val(PI2)
        Else
            ' PI2 is capped at thirty times FIF1 per record: with FIF1 100 and PI2 4000, 1000 is
            ' taxable and 3000 goes to XE1; 3081 later trims XE1 against the year's earlier
            ' payments.
            If Val(PI2) > Val(FIF1) * 30 Then
                IAG = IAG + Val(PI2) - Val(FIF1) * 30
                IAE = IAE + Val(FIF1) * 30
                XE1 = XE1 + Val(FIF1) * 30
                EXENTO = EXENTO + Val(FIF1) * 30
            Else
                IAE = IAE + Val(PI2)
                XE1 = XE1 + Val(PI2)
                EXENTO = EXENTO + Val(PI2)
            End If
        End If
2740:   If Val(PIIR) + Val(AssessEss) + Val(PerEss) > 0 Then GoTo 2750 Else GoTo 2770
2750:   INDEM = 0
        ' 4670 works out seniority (DIAS12, RCSM5) from the master start date and this record's
        ' date, then comes back through 4891 to 2751.
        GoTo 4670
2751:   If DIAS12 > 182 Then ANTIG = 365 Else ANTIG = DIAS12
        ' A DIAS12 over 182 counts as a full 365. Both parts round to cents with Int(x * 100 +
        ' 0.5) / 100; with ANTIG 365, FACT * ANTIG is 90, so an FIF1 of 100 gives EXIND1 9000, and
        ' each unit of RCSM5 adds 90 times FIF1 through EXIND2.
        FACT = 0.2465753424657534
        EXIND1 = Int(FACT * ANTIG * (Val(FIF1) * 100) + 0.5) / 100
        EXIND2 = Int(RCSM5 * 90 * (Val(FIF1) * 100) + 0.5) / 100
        EXIND = EXIND1 + EXIND2
2760:   If GRUP = "S" Then
            IAG = IAG + Val(PIIR) + Val(AssessEss) + Val(PerEss)
        Else
            ' The three indemnity amounts together are capped by EXIND, and the capped part goes
            ' to XE6.
            If Val(PIIR) + Val(AssessEss) + Val(PerEss) > EXIND Then
                IAG = IAG + (Val(PIIR) + Val(AssessEss) + Val(PerEss)) - EXIND
                IAE = IAE + EXIND
                XE6 = XE6 + EXIND
                EXENTO = EXENTO + EXIND
            Else
                IAE = IAE + Val(PIIR) + Val(AssessEss) + Val(PerEss)
                XE6 = XE6 + Val(PIIR) + Val(AssessEss) + Val(PerEss)
                EXENTO = EXENTO + Val(PIIR) + Val(AssessEss) + Val(PerEss)
            End If
        End If
2770:   If GRUP = "S" Then
            IAG = IAG + Val(PE3)
        Else
            ' PE3 is capped at fifteen times FIF1 into XE2, and 2780 does the same for PI4E into
            ' XE3; both are trimmed against earlier payments at 3082 and 3083.
            If Val(PE3) > Val(FIF1) * 15 Then
                IAG = IAG + Val(PE3) - Val(FIF1) * 15
                IAE = IAE + Val(FIF1) * 15
                XE2 = XE2 + Val(FIF1) * 15
                EXENTO = EXENTO + Val(FIF1) * 15
            Else
                IAE = IAE + Val(PE3)
                XE2 = XE2 + Val(PE3)
                EXENTO = EXENTO + Val(PE3)
            End If
        End If
2780:   If GRUP = "S" Then
            IAG = IAG + Val(PI4E)
        Else
            If Val(PI4E) > Val(FIF1) * 15 Then
                IAG = IAG + Val(PI4E) - Val(FIF1) * 15
                IAE = IAE + Val(FIF1) * 15
                XE3 = XE3 + Val(FIF1) * 15
                EXENTO = EXENTO + Val(FIF1) * 15
            Else
                IAE = IAE + Val(PI4E)
                XE3 = XE3 + Val(PI4E)
                EXENTO = EXENTO + Val(PI4E)
            End If
        End If
2790:   If GRUP = "S" Then
            IAG = IAG + Val(PI4)
        Else
            If Val(PI4) > 0 Then
                ' HORAS counts PI4 in quarter-units of the FIS rate: PI4 500 with FIS 100 gives
                ' 20, so up to 20 times FIF1 is exempt into XE5.
                HORAS = Val(PI4) / 0.25 / Val(FIS)
            Else
                HORAS = 0
            End If
            If Val(PI4) > Val(FIF1) * HORAS Then
                IAG = IAG + Val(PI4) - Val(FIF1) * HORAS
                IAE = IAE + Val(FIF1) * HORAS
                XE5 = XE5 + Val(FIF1) * HORAS
                EXENTO = EXENTO + Val(FIF1) * HORAS
            Else
                IAE = IAE + Val(PI4)
                XE5 = XE5 + Val(PI4)
                EXENTO = EXENTO + Val(PI4)
            End If
        End If
27901:  If GRUP = "S" Then GoTo 2800
        ' PE2 gets its own cap only when the fourth PERCEA caption begins with PRODUCTI, and GRUP
        ' "S" skips it.
        If Val(PE2) > 0 And Strings.Left(BEN40, 8) = "PRODUCTI" Then GoTo 2791 Else GoTo 2800
2791:   IAG = IAG - Val(PE2)
        ' 2791 first removes PE2 from IAG and adds back only the part above fifteen times FIF1;
        ' 2722 then adds PE2 in full, so the net taxable amount is just that excess.
        If Val(PE2) > Val(FIF1) * 15 Then
            IAG = IAG + Val(PE2) - Val(FIF1) * 15
            IAE = IAE + Val(FIF1) * 15
            XE7 = XE7 + Val(FIF1) * 15
            EXENTO = EXENTO + Val(FIF1) * 15
        Else
            IAE = IAE + Val(PE2)
            XE7 = XE7 + Val(PE2)
            EXENTO = EXENTO + Val(PE2)
        End If
2800:   GoTo 2722
2723:   IAG = IAG + Val(PC3) + Val(PE1) - INFO
        IAE = IAE + Val(PE) + Val(PE2)
        XE7 = XE7 + Val(PE) + Val(PE2)
        GoTo 2801
2722:   IAG = IAG + Val(PT7) + Val(PI) + Val(PE) + Val(PE2) + Val(PER8) + Val(PI1)
        ' ACL2PT8 2 makes 9451 return to 2724, which adds PC3 and PE1 and removes INFO from IAG;
        ' 2801 then adds back only the part of INFO above its cap.
        ACL2PT8 = 2
        GoTo 9270
2724:   IAG = IAG + Val(PC3) + Val(PE1) - INFO
2801:   EXENTO = 0
        ' EXENTO was used by 9270 for this record and is cleared for the next one; INFO is then
        ' split against five times FIF1 times RE3, with the excess returning to IAG and the rest
        ' going to XE4.
        If GRUP = "S" Then
            IAG = IAG + INFO
        Else
            If INFO > Val(FIF1) * 5 * RE3 Then
                IAG = IAG + INFO - Val(FIF1) * 5 * RE3
                IAE = IAE + Val(FIF1) * 5 * RE3
                XE4 = XE4 + Val(FIF1) * 5 * RE3
            Else
                IAE = IAE + INFO
                XE4 = XE4 + INFO
            End If
        End If
2930:   CLAVEANT = Mid(RECORD1, 1, 4) : VT1 = 1 : W2 = 1 : SALDO = 0
2940:   VT1 = 1
2950:   ProgressBar1.Value = RC
        ' Every record, processed or not, advances RC by one and loops back to 2480.
        RC = RC + 1
        GoTo 2480
2960:   If DDFONDO = "000000" Or DDFONDO = "      " Then DDFONDO = Strings.Right(CLA2, 2) + Mid(CLA2, 3, 2) + Strings.Left(CLA2, 2)
3060:   If Strings.Right(FAC1, 2) > Strings.Left(CLA1, 2) Then
            ' When the master start date has a later year than the range start, the period runs
            ' from the employee's first NOMAS record date (FAC3) to the last record's date.
            FAC1 = FAC3 : DDFONDO = DIA9
        End If
        ' Two-digit years up to 25 are read as 20xx and later ones as 19xx: 24 gives 2024, and 89
        ' gives 1989.
        If Strings.Right(FAC1, 2) <= "25" Then SIGLO1 = "20" Else SIGLO1 = "19"
        If Strings.Right(YY, 2) <= "25" Then SIGLO2 = "20" Else SIGLO2 = "19"
        If Strings.Right(DDFONDO, 2) <= "25" Then SIGLO3 = "20" Else SIGLO3 = "19"
        REFE2 = SIGLO1 + Strings.Right(FAC1, 2)
        REFE3 = SIGLO2 + Strings.Right(YY, 2)
        REFE4 = SIGLO3 + Strings.Right(DDFONDO, 2)
        ' The printed period is clamped to the FEDIA year. A start in an earlier year becomes the
        ' range start's day and month in that year, and an end in a later year becomes the range
        ' end's day and month.
        If REFE2 < REFE3 Then
            FAC1 = Strings.Right(CLA1, 2) + Mid(CLA1, 3, 2) + Strings.Right(YY, 2)
        End If
        If REFE4 > REFE3 Then
            DDFONDO = Strings.Right(CLA2, 2) + Mid(CLA2, 3, 2) + Strings.Right(YY, 2)
        End If
        If RECORD4 = 2 Then GoTo 3065 Else List1.Items.Add(Strings.Left(RECORD20, 4) + " " + X4 + Space(5) + Strings.Left(FAC1, 2) + "/" + Mid(FAC1, 3, 2) + "/" + Strings.Right(FAC1, 2) + " A " + Strings.Left(DDFONDO, 2) + "/" + Mid(DDFONDO, 3, 2) + "/" + Strings.Right(DDFONDO, 2)) : GoTo 3066
3065:
3066:
3081:   PTAD = Val(FIF1) * 30 - RE2
        ' Remaining yearly allowance after earlier payments: with FIF1 100 and RE2 1000, PTAD is
        ' 2000, so an XE1 of 2500 moves 500 from exempt to taxable and XE1 becomes 2000.
        If PTAD < 0 Then PTAD = 0
        If XE1 > PTAD Then IAG = IAG + XE1 - PTAD : IAE = IAE - (XE1 - PTAD) : XE1 = PTAD
3082:   PTAC3 = Val(FIF1) * 15 - MSOP
        If PTAC3 < 0 Then PTAC3 = 0
        If XE2 > PTAC3 Then IAG = IAG + XE2 - PTAC3 : IAE = IAE - (XE2 - PTAC3) : XE2 = PTAC3
3083:   PTAC4 = Val(FIF1) * 15 - RE21
        If PTAC4 < 0 Then PTAC4 = 0
        If XE3 > PTAC4 Then IAG = IAG + XE3 - PTAC4 : IAE = IAE - (XE3 - PTAC4) : XE3 = PTAC4
        ' NUMEROS formats each column to eleven characters, and 3090 prints only the rightmost
        ' nine of each.
        ENT1 = IAG : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK1 = RESU
        ENT1 = XE1 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK2 = RESU
        ENT1 = XE2 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK3 = RESU
        ENT1 = XE3 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK4 = RESU
        ENT1 = XE4 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK5 = RESU
        ENT1 = XE5 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK6 = RESU
        ENT1 = XE6 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK7 = RESU
        ENT1 = XE7 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK8 = RESU
        ' PK9 totals the taxable amount and the seven exempt columns; XE8 is left out.
        ENT1 = IAG + (XE1 + XE2 + XE3 + XE4 + XE5 + XE6 + XE7) : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PK9 = RESU
        ' RECORD4 2 skips the line. With CALCANUAL, the columns are replaced by ISRANUAL's text
        ' for IAG and the year.
        If RECORD4 = 2 Then GoTo 3095
3090:   List1.Items.Add(Space(6) + If(CALCANUAL, ISRANUAL(IAG, YY), Strings.Right(PK1, 9) + Strings.Right(PK2, 9) + Strings.Right(PK3, 9) + Strings.Right(PK4, 9) + Strings.Right(PK5, 9) + Strings.Right(PK6, 9) + Strings.Right(PK7, 9) + Strings.Right(PK8, 9) + Strings.Right(PK9, 9)))
        GoTo 3100
3095:
3100:   TIAG = TIAG + IAG : TXE1 = TXE1 + XE1 : TXE2 = TXE2 + XE2 : TXE3 = TXE3 + XE3 : TXE4 = TXE4 + XE4 : TXE5 = TXE5 + XE5 : TXE6 = TXE6 + XE6 : TXE7 = TXE7 + XE7 : TIAE = TIAE + IAE
3140:   RE21 = 0 : RE2 = 0 : MSOP = 0 : IAE = 0 : IAG = 0 : TOTAL1 = 0 : TOTAL3 = 0 : TOTAL4 = 0 : TOTAL5 = 0
3150:   RE21 = 0 : RE2 = 0 : MSOP = 0 : ISR = 0 : APTU = 0 : TOTAL2 = 0 : PISI = 0 : IF1 = 0 : IF2 = 0 : IF3 = 0 : IF4 = 0 : IF5 = 0 : IF6 = 0 : IF7 = 0 : IF8 = 0 : FAC1AA = 0 : CORTE4AA = 0 : IF9 = 0 : IF10 = 0
        ' The per-employee accumulators return to zero so the next employee starts from nothing;
        ' only the T totals above carry over.
        XE1 = 0 : XE2 = 0 : XE3 = 0 : XE4 = 0 : XE5 = 0 : XE6 = 0 : XE7 = 0 : XE8 = 0 : IF11 = 0 : IF12 = 0 : IF13 = 0 : IF14 = 0 : IF15 = 0 : IF16 = 0 : IF17 = 0
        IF18 = 0 : IF19 = 0 : IF20 = 0 : IF21 = 0 : IF22 = 0 : IF23 = 0 : IF24 = 0
3160:   TDEP = TDEP + RSDI
        TDIS = TDIS + RIS
        TRDS = TRDS + FO
        ' JCP1 1 marks that an employee has been printed, and IAE1 1 routes 3441 to 3180.
        RI = RI + 2 : JCP1 = 1 : IAE1 = 1
        GoTo 3440
3180:   If KC = 1 Then
        ElseIf KC = 2 Then
            ' KC 1, the end of NOMAS, falls through to the totals; KC 2 resumes at 2560 with the
            ' record that started the next employee.
            GoTo 2560
        End If
3190:   If RECORD4 = 2 Then GoTo 3191 Else List1.Items.Add(Space(80)) : GoTo 3192
3191:
3192:   ENT1 = TIAG : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK1 = RESU
        ENT1 = TXE1 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK2 = RESU
        ENT1 = TXE2 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK3 = RESU
        ENT1 = TXE3 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK4 = RESU
        ENT1 = TXE4 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK5 = RESU
        ENT1 = TXE5 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK6 = RESU
        ENT1 = TXE6 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK7 = RESU
        ENT1 = TXE7 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK8 = RESU
        ENT1 = TIAG + (TXE1 + TXE2 + TXE3 + TXE4 + TXE5 + TXE6 + TXE7) : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : TPK9 = RESU
        ENT1 = TXE1 + TXE2 + TXE3 + TXE4 + TXE5 + TXE6 + TXE7 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : IAE11 = RESU
        ' PORC is the taxable share of all amounts: TIAG 750 and TIAE 250 give 75.
        ENT1 = TIAG / (TIAG + TIAE) * 100 : ENT2 = 11 : NUMEROS(RESU, ENT1, ENT2) : PORC = RESU
        ' Str leaves a leading space, which Right(REF2, 2) drops.
        ENT1 = Val(YY) + 1 : REF2 = Str(ENT1)
        If Strings.Right(REF2, 2) <= "25" Then SIGLO4 = "20" Else SIGLO4 = "19"
        If RECORD4 = 2 Then GoTo 3195
        If CALCANUAL Then List1.Items.Add("TOT=  " + COLUMNAS(TIAG, TM1, TXE8, TM2, TM3)) : List1.Items.Add(Space(80)) : GoTo 3200
        ' The nine totals are staggered over two lines, with odd columns on the first and even
        ' ones, offset by seven spaces, on the second, so eleven-character values fit.
        List1.Items.Add("TOT=" + TPK1 + Space(7) + TPK3 + Space(7) + TPK5 + Space(7) + TPK7 + Space(7) + TPK9)
        List1.Items.Add("      " + Space(7) + TPK2 + Space(7) + TPK4 + Space(7) + TPK6 + Space(7) + TPK8)
        ' IAE11, the sum of all exempt columns, is right-aligned on its own line.
        List1.Items.Add("EXE=" + Space(72) + IAE11)
        List1.Items.Add(Space(80))
3193:   GoTo 3200
3195:   RI = RI + 1 : IAE1 = 2
        ' With RECORD4 2, the run reaches 3200 through 3441 and 3197 without printing totals.
        GoTo 3440
3197:
3200:   RI = 0
        HO = HO + 1
        FileClose()
        ' NOMAS is deleted after each report that gets this far, so the next run rebuilds it at
        ' 1470.
        Kill(La400.Text + "NOMAS" + jem + ".TXT")
        GoTo 15000
3210:   If W1 > LOF(2) / 600 Then GoTo 2950
3220:   FileGet(2, RECORD20, W1, True)
3230:   If Strings.Left(RECORD20, 4) = Strings.Left(RECORD1, 4) Then GoTo 3240 Else GoTo 3420
3240:   FACU = Mid(RECORD20, 6, 22) + Mid(RECORD20, 127, 15)
        ' Every $ in the name, taken from positions 6 and 127 of the master, is blanked before it
        ' is shown.
        CUOTA = Len(FACU)
        For POS = 1 To CUOTA
            If Mid(FACU, POS, 1) = "$" Then Mid(FACU, POS, 1) = " "
        Next
        X4 = FACU
        REFE = Mid(RECORD20, 28, 10) + Mid(RECORD20, 124, 3)
        RESU = Mid(RECORD20, 38, 11)
3250:   FAC1 = Mid(RECORD20, 73, 6)
        ' FAC1 and DDFONDO are DDMMYY dates from the master. Below, FAC is B when DDFONDO's last
        ' two characters exceed "00", and A when they are "00" and FAC1's last two are "89" or
        ' more; H3, H2 and H1 count B, A and every employee.
        DDFONDO = Mid(RECORD20, 117, 6)
3280:   If Mid(FAC1, 5, 2) < "89" Then SecC = "  " Else SecC = Mid(FAC1, 3, 2)
3290:   If Mid(DDFONDO, 5, 2) > "00" Then FAC = "B" : SE1 = Mid(DDFONDO, 3, 2) Else FAC = " " : SE1 = "  "
3300:   If Mid(DDFONDO, 5, 2) = "00" And Mid(FAC1, 5, 2) >= "89" Then FAC = "A"
3310:   If FAC = "B" Then H3 = H3 + 1
3320:   If FAC = "A" Then H2 = H2 + 1
3330:   SEC89 = "89"
3340:   If Mid(FAC1, 5, 2) < "89" And FAC = " " Then SEC89 = "  "
3350:   H1 = H1 + 1
3390:   PRD = 0
3400:   GoTo 2720
3420:   W1 = W1 + 1 : GoTo 3210
3440:
3441:   If IAE1 = 1 Then GoTo 3180
        If IAE1 = 2 Then GoTo 3197
4670:   FAC1 = Mid(RECORD20, 73, 6)
        ' RECC is DAC times 7/6 rounded to a whole number: a DAC of 600 gives 700.
        DAC = Val(Mid(RECORD20, 49, 12))
4680:   RECC = Int(DAC * 7 / 6 + 0.5)
        If Strings.Right(FAC1, 2) <= "25" Then SIGLO1 = "20" Else SIGLO1 = "19"
        ' FAC1 and BASE2 (this record's DDMMYY date) gain a four-digit year, e.g. 150390 becomes
        ' 15031990, so year differences are numeric.
        FAC1 = Strings.Left(FAC1, 4) + SIGLO1 + Strings.Right(FAC1, 2)
        If Strings.Right(BASE2, 2) <= "25" Then SIGLO1 = "20" Else SIGLO1 = "19"
        BASE2 = Strings.Left(BASE2, 4) + SIGLO1 + Strings.Right(BASE2, 2)
4700:   FAC1AA = Val(Strings.Right(FAC1, 4)) : CORTE4AA = Val(Strings.Right(BASE2, 4))
4710:   ANOSD = CORTE4AA - FAC1AA - 1
4720:   If ANOSD < 0 Then GoTo 4810
4730:   MESD = Val(Mid(FAC1, 3, 2))
        ' DIFEL counts the days from FAC1's date to December 31 inclusive, and TOMES the days from
        ' January 1 to BASE2's date, both built from the values DIAMES1 returns for the month.
        DIAMES1(MESD, FINMES, diam)
        DIFELD = FINMES - (diam - Val(Strings.Left(FAC1, 2)))
4740:   MESD = 12
        DIAMES1(MESD, FINMES, diam)
        DIFELD1 = FINMES - (diam - 31)
4750:   DIFEL = DIFELD1 - DIFELD + 1
4770:   MESD = 1
        DIAMES1(MESD, FINMES, diam)
        DIFELD = FINMES - (diam - 1)
4780:   MESD = Val(Mid(BASE2, 3, 2))
        DIAMES1(MESD, FINMES, diam)
        DIFELD1 = FINMES - (diam - Val(Strings.Left(BASE2, 2)))
4790:   TOMES = DIFELD1 - DIFELD + 1
4800:   DIAS = Int(ANOSD * 365) + DIFEL + TOMES
4810:   If Mid(FAC1, 3, 2) + Mid(FAC1, 1, 2) > Mid(BASE2, 3, 2) + Mid(BASE2, 1, 2) Then
            ' When the start day falls later in the year than the end day, DIAS is ANOSD whole
            ' years of 365 plus the two partial years: for 15/03/2020 to 10/02/2024, ANOSD is 3,
            ' giving 1095 plus DIFEL plus TOMES.
            DIAS = Int(ANOSD * 365) + DIFEL + TOMES
        Else
            ' Otherwise the years are ANOSD+1 at 365.25 days, truncated, and 4850 adds the span
            ' within the year: 01/02/2020 to 10/03/2024 gives Int(4 * 365.25) = 1461 plus the days
            ' from February 1 to March 10.
            DIAS = Int((ANOSD + 1) * 365.25)
            GoTo 4850
        End If
4820:   DIAS12 = DIAS
        ANT1 = DIAS12 / 365
        ' RCSM5, as left by Vacaciones for the years in ANT1, is reduced by one when DIAS12 is
        ' positive, and it scales EXIND2.
        Vacaciones(ANT1, RCSM5, RCPC6)
        ' BEN2 is reused to hold the days counted in the start and end years; a seniority above
        ' 365 days replaces DIAS12 with it.
        BEN2 = DIFEL + TOMES
4830:   If DIAS12 > 0 Then RCSM5 = RCSM5 - 1
4840:   If DIAS12 > 365 Then DIAS12 = BEN2
        GoTo 4891
4850:   MESD = Val(Mid(FAC1, 3, 2))
        DIAMES1(MESD, FINMES, diam)
        DIFELD = (FINMES - (diam - Val(Strings.Left(FAC1, 2))))
4860:   MESD = Val(Mid(BASE2, 3, 2))
        DIAMES1(MESD, FINMES, diam)
        DIFELD1 = (FINMES - (diam - Val(Strings.Left(BASE2, 2))))
4870:   DIAS12 = DIAS + (DIFELD1 - DIFELD + 1)
        ANO1 = DIAS12
        ANT1 = DIAS12 / 365
        Vacaciones(ANT1, RCSM5, RCPC6)
        BEN2 = DIFELD1 - DIFELD + 1
4880:   If DIAS12 > 0 Then
            RCSM5 = RCSM5 - 1
        End If
4890:   If DIAS12 > 365 Then
            DIAS12 = BEN2
        End If
4891:   GoTo 2751
9270:   CORTE3 = Mid(RECORD20, 79, 1)
        FISR = Val(Mid(RECORD1, 297, 8))
        SDIAS = Val(Mid(RECORD1, 18, 8))
        ' SDIAS, the record's day count, is forced to at least 1 so it is never zero in the
        ' division below.
        If SDIAS = 0 Then
            SDIAS = 1
        End If
        MG2 = Val(PE) + Val(PI) + Val(PE2) + Val(PER8) + Val(PE3) + Val(PI2) + Val(PI1) + Val(PI4E) + Val(PI4) + Val(FILACT) + Val(FILACT1) + Val(FILACT2) + Val(CPB1) + Val(PT3B) + Val(PIIR) + Val(AssessEss) + Val(PerEss)
        If TIPO = "S" Then
            ' SUELDOM turns earnings net of EXENTO into a monthly amount: per day over SDIAS
            ' scaled by 7/REFA, times 365/12, rounded to cents. With REFA 7, SDIAS 7 and 700
            ' earned, that is 100 a day and 3041.67 a month; type D leaves SUELDOM unchanged.
            SUELDOM = (Val(PT7) + MG2 - EXENTO) / (SDIAS * (7 / REFA))
            SUELDOM = Int(SUELDOM * (365 / 12) * 100 + 0.5) / 100
        End If
        If TIPO = "Q" Then
            SUELDOM = (Val(PT7) + MG2 - EXENTO) / (SDIAS * (15 / REFA))
            SUELDOM = Int(SUELDOM * (365 / 12) * 100 + 0.5) / 100
        End If
        RE3 = Int(Val(SDTNOR) / 7)
        RE3 = 1
        ' Only the last assignment counts: RE3 is the digit at position 196, raised to 1 when it
        ' is zero or blank.
        RE3 = Val(Mid(RECORD1, 196, 1))
        If RE3 <= 0 Then
            RE3 = 1
        End If
        ' 2 * (CPPTU / 8) is CPPTU / 4, so TOTAL6 is 9 times RE3 times CPPTU / 4, truncated to
        ' cents, while NCP1 and ICPTU round instead.
        IMSS3 = 0 : FATP = 0 : TOTAL6 = Int(9 * RE3 * (2 * (Val(CPPTU) / 8)) * 100) / 100
9271:   NCP2 = Val(PRIMAVT) : NCP1 = Int(NCP2 * (2 * (Val(CPPTU) / 8)) * 100 + 0.5) / 100
9272:   IP1 = Val(CPTU) : ICPTU = Int(IP1 * (3 * (Val(CPPTU) / 8)) * 100 + 0.5) / 100
9273:   TOMILL = NCP1 + ICPTU + Val(PE1)
9274:   If TOMILL > TOTAL6 Then
        Else
            ' The empty Then branch means TOTAL6 is limited to TOMILL.
            TOTAL6 = TOMILL
        End If
9275:   If GRUP = "S" Then
        Else
            ' IMSS3 is half of TOTAL6, capped at five times FIF1 times RE3. A monthly salary at or
            ' below DE8 * 365.25 / 12 takes the whole TOTAL6 instead, except a record with no days
            ' and no salary but some PRIMAVT or PE1, which keeps the half. With GRUP "S", IMSS3
            ' stays 0.
            IMSS3 = TOTAL6 / 2
            If IMSS3 > Val(FIF1) * 5 * RE3 Then
                IMSS3 = Val(FIF1) * 5 * RE3
            End If
            If Val(SDTNOR) = 0 And SUELDOM = 0 And Val(PRIMAVT) + Val(PE1) > 0 Then
                GoTo 9276
            ElseIf SUELDOM <= DE8 * 365.25 / 12 Then
                IMSS3 = TOTAL6
            End If
        End If
9276:   If IMSS3 > TOMILL - Val(PE1) Then
            ' IMSS3 may not exceed TOMILL less PE1: the excess becomes FATP and IMSS3 is cut, so
            ' INFO equals the earlier IMSS3. With IMSS3 50 and TOMILL less PE1 at 30, FATP is 20,
            ' IMSS3 30, OTRO5 0 and INFO 50.
            FATP = IMSS3 - (TOMILL - Val(PE1))
            OTRO5 = TOMILL - Val(PE1) - (IMSS3 - FATP)
            IMSS3 = IMSS3 - FATP
        Else
            OTRO5 = TOMILL - Val(PE1) - IMSS3
            FATP = 0
        End If
9450:   INFO = IMSS3 + FATP
9451:   If ACL2PT8 = 1 Then
            GoTo 2723
        ElseIf ACL2PT8 = 2 Then
            GoTo 2724
        End If
19000:  If Combo5.Text = "N" Then
            ' With Combo5 "N", the day count is used as is, and REFA and TIPO keep whatever values
            ' they already held.
            Si1 = RE1 : GoTo 19040
        Else
            ' Otherwise MSTDEP is searched by WSD for the pay-period code RRAZN; if nothing
            ' matches, the previous RRAZN is used.
            IK = 1 : GoTo 20040
        End If
19001:  REFA = Val(RRAZN)
19010:  If REFA >= 1 And REFA <= 6 Then Si1 = 7 / REFA * RE1 : TIPO = "S"
19020:  If REFA = 10 Then Si1 = 10 / REFA * RE1 : TIPO = "D"
19030:  If REFA = 13 Or REFA = 15 Then Si1 = 15 / REFA * RE1 : TIPO = "Q"
        ' Days are scaled to a full period: code 6 with 6 days gives Si1 7, and code 13 with 13
        ' days gives 15; codes 7 and 10 keep the day count, and any other code leaves Si1 and TIPO
        ' from the previous record.
        If REFA = 7 Then Si1 = 7 / REFA * RE1 : TIPO = "S"
19040:  GoTo 2561
20040:  If IK > LOF(4) / 150 Then REJU = 1 : GoTo 19001
20050:  FileGet(4, CORTE4, IK, True)
20070:  If Mid(CORTE4, 4, 2) = WSD Then GoTo 20080 Else GoTo 20110
20080:  RRAZN = Mid(CORTE4, 132, 2) : REJU = 0 : GoTo 19001
20110:  IK = IK + 1 : GoTo 20040
15000:  FileClose()
16000:  List1.Focus()
        ProgressBar1.Visible = False
        ' Exits through 15000 and 16000 end here, removing the marker so a run waiting at label 2
        ' can start.
        If Dir(La400.Text + "duro291" + jem + ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text + "duro291" + jem + ".txt")
11112:
    End Sub
End Class
