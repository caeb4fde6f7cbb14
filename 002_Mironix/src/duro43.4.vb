' Builds a report from the NOM payroll file chosen by FEDIA and the suffix read from MCIA.TXT.
' Button2_Click first copies the NOM records that pass the date range, department or key filters
' and the Text1 flag into the scratch file NOMAS. It then walks that copy in key order and adds
' each amount both to a per-key subtotal (S variables) and to a grand total (T variables). Names
' come from a binary search in MSTNOM and department data from linear scans of MSTDEP. The value
' in RECORD1.TXT chooses the output: MSTNOM write-back, DATOS.DBF records, or the REIMS3 text
' report. Control moves by GoTo between labels, and Bandera, Temp1 and FalP tell shared label
' blocks where to go back to.
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All state lives in these locals, and several of them have more than one role. YYY is first
    ''' the next free NOMAS record and later the MSTNOM record found by Error24, which the RepTipo 3
    ''' branch writes back. Error6, Error24 and Error37 work as subroutines and return through
    ''' Bandera, FalP and Temp1.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim Li, Fec1, Clave, Cvecd, Cvecr, FecI, FecF, NomArc, ProFal, Profal1, Claveem, FechaC, FechaGe, FechaC1, TipoD, DesTav As String
        Dim CveDep, Risss, RegNum, Numformat, mRegCad, REIMS8, FalPen8, LinEt, Clave1, ClavAnt, NumE, ClaveN, ClaveAnta, NumS As String
        Dim TipoPz, CPrinci, FechaIni, FechaFin, FechaB, FechaR, FechaE, FechaIng, FecI1, FecF1, Fecha1, Fecha2, Fecha3, Fecha4, Fecha5, SexNom, SueD, TotalInv, DResm, cad As String
        Dim DComp1, CommG, DIss1, PriR11, Ismused11, NXpat, SxPat, SxMat, NXpat1, SxPat1, SxMat1, FechaIng1, FechaB1, FechaR1, YYY1, ClaveM, NomE, TotalRCad As String
        Dim Sueldo, Sueldod, VacPag, Extraord, PrimaV, Sueldor, TfG, FonP, TotGas, RealFe, FonEst, ViviE, FonFp, JHonF, Frec, JFalInj, JFalSin, dfev, FaltS, JRetroa, CompMes, AuxEsp, HPen As String
        Dim Deduct12, VaCFa, AAsGas, dres, dres1, dres2, DComp12, DComp13, ViviM, PagVi, AjusteD, AjusteI, Criterio, Compin, PagGe, IimA, ImssA, CapVi, ExtP, DiasT, Extras As String
        Dim RepTipo, HGrupo, FiniL, REIMS As Double
        Dim FalPen As Object
        Dim Numbus, CtrBus, Ibus, Fbus, NumBan, Valgum, YYY, XXX, NumDiasP, DiaC, Menor, Nval, Val1, Val2, Hoja, Linea, Renglon, Apunter, Apuntad, Temp1, FalP As Double
        Dim SueldoB, CalcA, NumD, PriRD, PriR, DComp, DSub, DIss, PriR1, Ismused1, NumI, Cuentas, Encontro, Contador As Double
        Dim Codificacion As Integer
        Dim SVacPag, SExtraord, SPrimaV, SSueldor, STfG, SFonP, STotGas, SRealFe, SFonEst, SViviE, SFonFp, SJHonF, SFrec, SJFalInj, SJFalSin, Sdfev, SFaltS, SJRetroa, SCompMes, SAuxEsp, SHPen As Double
        Dim SDeduct12, SVaCFa, SAAsGas, Sdres, Sdres1, Sdres2, SDComp12, SDComp13, SViviM, SPagVi, SAjusteD, SAjusteI, SCriterio, SCompin, SPagGe, SIimA, SImssA, SCapVi, SExtP, SDiasT, SExtras As Double
        Dim TVacPag, TExtraord, TPrimaV, TSueldor, TTfG, TFonP, TTotGas, TRealFe, TFonEst, TViviE, TFonFp, TJHonF, TFrec, TJFalInj, TJFalSin, Tdfev, TFaltS, TJRetroa, TCompMes, TAuxEsp, THPen As Double
        Dim TDeduct12, TVaCFa, TAAsGas, Tdres, Tdres1, Tdres2, TDComp12, TDComp13, TViviM, TPagVi, TAjusteD, TAjusteI, TCriterio, TCompin, TPagGe, TIimA, TImssA, TCapVi, TExtP, TDiasT, TExtras As Double
        Dim SVacPagTxt, SExtraordTxt, SPrimaVTxt, SSueldorTxt, STfGTxt, SFonPTxt, STotGasTxt, SRealFeTxt, SFonEstTxt, SViviETxt, SFonFpTxt, SJHonFTxt, SFrecTxt, SJFalInjTxt, SJFalSinTxt, SdfevTxt, SFaltSTxt, SJRetroaTxt, SCompMesTxt, SAuxEspTxt, SHPenTxt As String
        Dim SDeduct12Txt, SVaCFaTxt, SAAsGasTxt, SdresTxt, Sdres1Txt, Sdres2Txt, SDComp12Txt, SDComp13Txt, SViviMTxt, SPagViTxt, SAjusteDTxt, SAjusteITxt, SCriterioTxt, SCompinTxt, SPagGeTxt, SIimATxt, SImssATxt, SCapViTxt, SExtPTxt, SDiasTTxt, SExtrasTxt As String
        Dim TVacPagTxt, TExtraordTxt, TPrimaVTxt, TSueldorTxt, TTfGTxt, TFonPTxt, TTotGasTxt, TRealFeTxt, TFonEstTxt, TViviETxt, TFonFpTxt, TJHonFTxt, TFrecTxt, TJFalInjTxt, TJFalSinTxt, TdfevTxt, TFaltSTxt, TJRetroaTxt, TCompMesTxt, TAuxEspTxt, THPenTxt As String
        Dim TDeduct12Txt, TVaCFaTxt, TAAsGasTxt, TdresTxt, Tdres1Txt, Tdres2Txt, TDComp12Txt, TDComp13Txt, TViviMTxt, TPagViTxt, TAjusteDTxt, TAjusteITxt, TCriterioTxt, TCompinTxt, TPagGeTxt, TIimATxt, TImssATxt, TCapViTxt, TExtPTxt, TDiasTTxt, TExtrasTxt As String
        ' Sets RECORD1.TXT to 0. RepTipo is read back from this file inside the Try, and Error12
        ' writes 17 into it on every exit that passes there.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        ' Li is the suffix appended to the per-set file names used below (NOM, NOMAS, MSTNOM,
        ' MSTDEP, CIA and the rest).
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Li)
        FileClose(1)
        ' Five characters, the same as the record length of the two files below, so each
        ' fixed-length FilePut writes exactly one record.
        Dim RegError As String = Space(5)
        RegError = "Error"
        Dim Bandera As Double = 1
Error18:
        ' Writes the record into errorred<Li>.txt and errorred1<Li>.txt, deletes the first and
        ' renames the second onto its name. Bandera counts from 1 to 5, so the cycle runs five
        ' times. Bandera is reused later as the return selector of Error6.
        FileOpen(1, La400.Text + "errorred" & Li & ".txt", OpenMode.Random, , , 5)
        FilePut(1, RegError, 1, True)
        FileClose(1)
        FileOpen(1, La400.Text + "errorred1" + Li + ".txt", OpenMode.Random, , , 5)
        FilePut(1, RegError, 1, True)
        FileClose(1)
        Kill(La400.Text + "errorred" + Li + ".txt")
        Rename(La400.Text + "errorred1" + Li + ".txt", La400.Text + "errorred" + Li + ".txt")
        If Bandera = 5 Then GoTo Error19
        Bandera = Bandera + 1
        GoTo Error18
Error19:
        ' FileClose with no argument closes every open file number.
        FileClose()
Error22:
        ' Waits while duro433<Li>.txt exists and then creates it, so two runs for the same Li
        ' do not overlap. Only the end of the routine removes it, and every way out passes
        ' there, and a run that stops on an error removes it on its way out.
        If Dir(La400.Text + "duro433" & Li & ".txt") <> "" Then GoTo Error22
        FileOpen(1, La400.Text + "duro433" & Li & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' There is no Catch, so an error still propagates once Finally has run.
        Try
        List1.Items.Clear()
        Label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' Buffer lengths match the record lengths they are read with: 600 for MSTNOM, NOMAS and
        ' NOM, 150 for MSTDEP, 84 for PERCEA and DEDUCA, and 325 for CIA.
        Dim Reg1 As String = Space(600)
        Dim Reg2 As String = Space(600)
        Dim Reg3 As String = Space(150)
        Dim Reg4 As String = Space(600)
        Dim Reg5 As String = Space(84)
        Dim Reg6 As String = Space(84)
        Dim Reg7 As String = Space(325)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        ' RepTipo 3 updates MSTNOM, 2 fills DATOS.DBF, and any other value writes REIMS3<Li>.TXT.
        Input(1, RepTipo)
        FileClose(1)
        ' A nonzero HGrupo switches the selection to the department group typed in Text2.
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, HGrupo)
        FileClose(1)
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, FiniL)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, REIMS)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, FalPen)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Li)
        FileClose(1)
        ' Record 1 holds seven 9-character fields spaced 12 characters apart, at positions 1, 13,
        ' 25 and so on up to 73.
        FileOpen(1, La400.Text + "DEDUCA" & Li & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, Reg6, 1, True)
        FileClose()
        Dim CedeFe As String = Mid(Reg6, 1, 9)
        Dim CedeFo As String = Mid(Reg6, 13, 9)
        Dim CedeEs As String = Mid(Reg6, 25, 9)
        Dim CedeSa As String = Mid(Reg6, 37, 9)
        Dim CedeSe As String = Mid(Reg6, 49, 9)
        Dim CedeVa As String = Mid(Reg6, 61, 9)
        Dim Ced0 As String = Mid(Reg6, 73, 9)
        FileClose(1)
        ' Uses the same 12-character spacing. PriVac, SueHora1, PriDomP and Gastos become column
        ' captions in the REIMS3 header.
        FileOpen(1, La400.Text + "PERCEA" & Li & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, Reg5, 1, True)
        FileClose()
        Dim SueHora1 As String = Mid(Reg5, 1, 9)
        Dim PriDomP As String = Mid(Reg5, 13, 9)
        Dim PriVac As String = Mid(Reg5, 25, 9)
        Dim Gastos As String = Mid(Reg5, 37, 9)
        Dim Vacaciones As String = Mid(Reg5, 49, 9)
        Dim PrimaDo As String = Mid(Reg5, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Li)
        FileClose(1)
        Dim Cta As Double = 1
        Dim Vecd(100) As String
        ' Only the first 255 characters are kept. PlacaPatR1, at position 86, is printed in every
        ' REIMS3 line.
        FileOpen(1, La400.Text + "CIA" & Li & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, Reg7, 1, True)
        Dim CCia As String = Strings.Left(Reg7, 255)
        FileClose(1)
        Dim PlacaPat As String = Mid(CCia, 58, 15)
        Dim PlacaPatR1 As String = Mid(CCia, 86, 15)
        Dim PlacaPatR2 As String = Mid(CCia, 114, 15)
        CCia = Mid(CCia, 1, 40)
        FileClose(1)
        Dim FedTri As String = "0000000000"
        ' The last two characters of Fec1 name the NOM file. For example, Fec1 ending "07" with Li
        ' "01" opens NOM0701.TXT.
        FileOpen(1, La400.Text + "FEDIA" & Li & ".TXT", OpenMode.Input)
        Input(1, Fec1)
        FileClose(1)
        ' MSTNOM (#2) and MSTDEP (#4) stay open for the whole run and are closed by the FileClose
        ' calls in Error14, Error13 or Finally.
        FileOpen(2, La400.Text + "MSTNOM" & Li & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" & Li & ".TXT", OpenMode.Random, , , 150)
        ' Text4 on its own becomes department "00" plus that key. Department "00" later means only
        ' the key part is compared.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ' The leading space makes an empty Combo3 give " ". Otherwise the last character of the
        ' selection, such as "T" or "A", sets the REIMS3 layout.
        Dim TipoPlaza As String = Strings.Right(" " & Combo3.Text, 1)
        ' With a group, Text2 is padded to two digits ("5" becomes "05"). Error6 then runs with
        ' Bandera 1 to collect into Vecd every department of that group and returns to Error7. An
        ' empty Text2 falls back to the Text3/Text4 selection.
        If HGrupo = 0 Then
        Else
            Cvecd = Text2.Text
            If Cvecd = "" Then GoTo Error1
            Cvecd = Strings.Right("00" & Cvecd, 2)
            NumBan = 1
            Bandera = 1
            GoTo Error6
        End If
Error1:
        ' Department followed by the key prefix. For example, Text3 "05" and Text4 "12" give
        ' "0512".
        Clave = Text3.Text & Text4.Text
Error7:
        ' After a group scan Clave was never assigned, and Nothing compares equal to "", so the
        ' group path goes straight to Error8.
        If Clave = "" Then GoTo Error8
        Numbus = 0 : CtrBus = 0 : Ibus = 1 : Fbus = 1
        Cvecr = Strings.Left(Clave, 2)
        Cvecr = Strings.Right("00" & Cvecr, 2)
        ' Department "00" skips the existence check. Any other code runs Error6 with Bandera 2,
        ' which confirms the department is in MSTDEP and loads its TipoD.
        If Cvecr = "00" Then GoTo Error8
        NumBan = 1
        Bandera = 2
        GoTo Error6
Error4:
        ' Valgum 1 means Error6 reached the end of MSTDEP without a match. The run then ends
        ' through Error13 without reading the payroll.
        If Valgum = 1 Then
            Valgum = 0
            MsgBox("El Departamento no existe.")
            GoTo Error13
        End If
Error8:
        FecI = Combo1.Text
        FecF = Combo2.Text
        NomArc = "NOM" & Strings.Right(Fec1, 2) & Li & ".TXT"

        'ABRO LA NOMINA.....................
        FileOpen(3, La400.Text & NomArc, OpenMode.Random, , , 600)
        Dim Vpas As Double = 1
        ' LOF divided by 600 is the record count. An empty NOM file ends the run before any output
        ' file is opened.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo Error12
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' Scratch copy of the selected NOM records, kept in NOM order. Error14 deletes it.
        FileOpen(1, La400.Text + "NOMAS" & Li & ".TXT", OpenMode.Random, , , 600)
        Dim VPaso1 As Double = 1
        Dim ConPe As Double = 0
        Fbus = 1
        Ibus = 1
        YYY = 1
        ProFal = "######.##"
        Profal1 = "#####.##"
        ' Reorders DDMMYY into YYMMDD so plain string comparison follows date order, for example
        ' "150324" becomes "240315". The order only holds within one century: "991231" sorts after
        ' "000101".
        FecI = Strings.Right(FecI, 2) & Mid(FecI, 3, 2) & Strings.Left(FecI, 2)
        FecF = Strings.Right(FecF, 2) & Mid(FecF, 3, 2) & Strings.Left(FecF, 2)
Error2:
        If Vpas > LOF(3) / 600 Then
            YYY = 1
            GoTo Error3
        End If
        FileGet(3, Reg4, Vpas, True)
        ' The 2-character department at position 191 followed by the 4-character key. For example,
        ' "05" and "1234" give "051234", so the Clave prefix can be compared against it directly.
        Claveem = Mid(Reg4, 191, 2) & Mid(Reg4, 1, 4)
        FechaC = Mid(Reg4, 12, 6)
        FechaC = Strings.Right(FechaC, 2) & Mid(FechaC, 3, 2) & Mid(FechaC, 1, 2)
        DIAMES(FechaGe, FechaC, NumDiasP)
        DiaC = Val(Strings.Left(FechaC, 2))
        If Menor < 0 Then
            FechaC1 = Mid(FechaC, 3, 2)
            FechaC1 = Val(FechaC1)
            FechaC1 = FechaC1 + 1
            FechaC1 = Str(CDbl(FechaC1))
            FechaC1 = Strings.Right("00" & Strings.Right(FechaC1, Len(FechaC1) - 1), 2)
            Mid(FechaC, 3, 2) = FechaC1
        End If
        'VALIDACIONES PARA PROCESAR POR DEPARTAMENTO
        If Cvecd = "" Then
        Else
            GoTo Error10
        End If
        ' A group selection is tested first, then a key prefix, then the date range alone. With
        ' department "00" the key part is compared from position 3 on, so Clave "0012" matches
        ' "12" in Claveem positions 3-4 in any department. Otherwise all of Clave must prefix
        ' Claveem.
        If Clave = "" Then
        Else
            If Cvecr = "00" Then
            Else
                GoTo Error5
            End If
            If FechaC >= FecI And FechaC <= FecF And Mid(Claveem, 3, Len(Clave) - 2) = Strings.Right(Clave, Len(Clave) - 2) Then GoTo Error9
            GoTo Error44
Error5:
            If FechaC >= FecI And FechaC <= FecF And Mid(Claveem, 1, Len(Clave)) = Clave Then GoTo Error9
            GoTo Error44
        End If
        If FechaC >= FecI And FechaC <= FecF Then GoTo Error9
        GoTo Error44
Error10:
        ' Vecd holds the group's department codes at indices 1 to Cta - 1. An empty group selects
        ' nothing.
        For Val1 = 1 To Cta - 1
            If FechaC >= FecI And FechaC <= FecF And Mid(Claveem, 1, 2) = Vecd(Val1) Then GoTo Error9
        Next Val1
        GoTo Error44
Error9:
        Reg2 = Reg4
        Nval = Nval + 1
        ' A "9" at position 500 drops the record. Otherwise Text1 "S" keeps only records with "T"
        ' at position 499, and "N" keeps only those with a blank there. Any other Text1 keeps the
        ' record.
        If Mid(Reg4, 500, 1) = "9" Then
        Else
            If Text1.Text = "S" Then
                If Mid(Reg4, 499, 1) = "T" Then GoTo Error40
                GoTo Error44
            End If
            If Text1.Text = "N" Then
                If Mid(Reg4, 499, 1) = " " Then GoTo Error40
                GoTo Error44
            End If
Error40:
            ' YYY is the next free NOMAS record number at this stage.
            FilePut(1, Reg2, CInt(YYY), True)
            YYY = YYY + 1
        End If
Error44:
        ProgressBar1.Value = Vpas
        Vpas = Vpas + 1
        GoTo Error2
Error6:
        ' Scans MSTDEP linearly from NumBan. With Cvecr set it stops at the first record whose
        ' positions 4-5 equal Cvecr and sets Valgum to 0. With Cvecr empty it reads every record,
        ' collecting positions 4-5 of each record whose positions 6-7 equal Cvecd. Running past
        ' the end sets Valgum to 1, which is the normal end of a group scan. Error46 then returns
        ' to Error7 for Bandera 1 and to Error4 for Bandera 2.
        If NumBan > LOF(4) / 150 Then
            Valgum = 1
            GoTo Error46
        End If
        FileGet(4, Reg3, NumBan, True)
        If Cvecr = "" Then
        Else
            If Mid(Reg3, 4, 2) = Cvecr Then
            Else
                GoTo Error41
            End If
            DesTav = Mid(Reg3, 12, 40)
            GoTo Error11
        End If
        If Mid(Reg3, 6, 2) = Cvecd Then
            TipoD = Mid(Reg3, 132, 2)
            ' Index 0 is never used, so Vecd(100) holds at most 100 matching departments.
            Vecd(Cta) = Mid(Reg3, 4, 2)

            'NUEVO NOMBRE DEL DEPTO -------------------------------------
            DesTav = Mid(Reg3, 82, 10) & Mid(Reg3, 134, 17)
            Cta = Cta + 1
            GoTo Error41
        Else
            GoTo Error41
        End If
Error11:
        TipoD = Mid(Reg3, 132, 2)
        Valgum = 0
        GoTo Error46
Error41:
        NumBan = NumBan + 1
        GoTo Error6
Error46:
        If Bandera = 1 Then GoTo Error7
        If Bandera = 2 Then GoTo Error4
Error3:
        Val2 = 1
        CveDep = Space(2)
        Risss = Space(1)
        RegNum = Space(3)
        Numformat = "##.##"
        Hoja = 1
        Linea = 1
        Ibus = 1
        mRegCad = Space(566)
        Renglon = 1
        Apunter = 2
        If RepTipo = 3 Then
        ElseIf RepTipo = 2 Then
            FileOpen(5, La400.Text + "DATOS.DBF", OpenMode.Random, , , 566)
            ' DATOS.DBF data records start at record 4, and records 1 to 3 are not written here.
            ' At the end, Apuntad - 4 is the number of data records written.
            Apuntad = 4
        Else
            ' Output mode replaces any existing REIMS3 file. Every line written to it starts with
            ' one double-quote character, since """" in VB is a single quote.
            FileOpen(5, La400.Text + "REIMS3" + Li + ".TXT", OpenMode.Output)
            If REIMS = 0 Or REIMS = 3 Then REIMS8 = "PENSION....." Else REIMS8 = "F.AHORRO...."
            If FalPen = 0 Or FalPen = 3 Then FalPen8 = "PENSION....." Else FalPen8 = "F.AHORRO...."
            LinEt = "FE.INGRESO F.INICIAL. F.FINAL... SEPTIMO. SEP.VAC. SUELDO...... EXTRAS...... " & PriVac & "... " & SueHora1 & "... " & PriDomP & "... " & Gastos & "... Vacaciones.. PRIMA.VAC... Aguinaldo... PRIMA.DOM... TOTAL......."
            PrintLine(5, """CLAVE RP............. NOMBRE DEL EMPLEADO..................    NSS           RFC             CURP        " & LinEt)
        End If
        ' If no record passed the filters, REIMS3 keeps only its header with no TOTAL line. For
        ' DATOS.DBF, Apuntad - 1 is 3, so record 1 is not patched.
        If LOF(1) / 600 = 0 Then GoTo Error14
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Renglon = 1
Error15:
        ' Past the last record, Temp1 1 makes Error37 flush the last key's subtotal and continue
        ' through Error20 to the totals.
        If Renglon > LOF(1) / 600 Then
        Else
            GoTo Error26
        End If
        Temp1 = 1
        GoTo Error37
Error20:
        GoTo Error42
Error21:
        GoTo Error14
Error26:
        FileGet(1, Reg2, Renglon, True)
        Clave1 = Mid(Reg2, 1, 4)
        ' Records with the same key must be consecutive, since NOMAS keeps NOM order; a key that
        ' appears again later gets a second lookup and a second subtotal. The first record only
        ' sets Numbus. A changed key first flushes the previous key through Error37 with Temp1 2,
        ' which then returns to Error29 for the new lookup.
        If Numbus = 0 Then
            Numbus = 1
        Else
            If Clave1 = ClavAnt Then GoTo Error23
            Temp1 = 2
            GoTo Error37
        End If
Error29:
        NumE = Clave1
        GoTo Error24
Error27:
        ' FalP 1 means Error24 did not find the key. The name becomes 37 spaces, but NXpat, SxPat,
        ' SxMat and FechaE keep the values of the last key that was found.
        If FalP = 1 Then
            FalP = 0
            MsgBox("LA CLAVE " & Clave1 & " NO EXISTE")
            ClaveN = Space(37)
        End If
Error23:
        ' Each amount below is added both to its S subtotal, which Error37 resets per key, and to
        ' its T total, which is never reset.
        TipoPz = Mid(Reg2, 191, 2)
        CPrinci = Mid(Reg2, 489, 2)
        FechaIni = Mid(Reg2, 6, 6)
        FechaFin = Mid(Reg2, 12, 6)
        FechaB = Mid(Reg2, 297, 8)
        FechaR = Mid(Reg2, 305, 8)
        Sueldo = Mid(Reg2, 213, 8)
        Sueldod = Mid(Reg2, 313, 8)
        VacPag = Mid(Reg2, 321, 8)
        SVacPag = SVacPag + Val(VacPag)
        TVacPag = TVacPag + Val(VacPag)
        Extraord = Mid(Reg2, 329, 8)
        SExtraord = SExtraord + Val(Extraord)
        TExtraord = TExtraord + Val(Extraord)
        ' A fixed zero padded to 12 characters, so SPrimaV and TPrimaV stay 0.
        PrimaV = Strings.Right(Space(12) & "     .00", 12)
        SPrimaV = SPrimaV + Val(PrimaV)
        TPrimaV = TPrimaV + Val(PrimaV)
        Sueldor = Mid(Reg2, 18, 8)
        SueldoB = Val(Sueldor)
        SexNom = TipoPz
        GoTo Error31
Error35:
        ' CalcA comes from Error31 or Sigla. The text NUMEROS1 returns replaces the Sueldor value
        ' read from positions 18-25.
        NumD = CalcA
        NUMEROS1(NumS, NumD, 8)
        Sueldor = NumS
        ' 8-character record fields are right-aligned into 12 characters, so "  123.45" becomes "
        ' 123.45".
        TfG = Strings.Right(Space(12) & Mid(Reg2, 197, 8), 12)
        STfG = STfG + Val(TfG)
        TTfG = TTfG + Val(TfG)
        FonP = Mid(Reg2, 205, 8)
        SFonP = SFonP + Val(FonP)
        TFonP = TFonP + Val(FonP)
        TotGas = Mid(Reg2, 26, 8)
        STotGas = STotGas + Val(TotGas)
        TTotGas = TTotGas + Val(TotGas)
        RealFe = Mid(Reg2, 481, 8)
        SRealFe = SRealFe + Val(RealFe)
        TRealFe = TRealFe + Val(RealFe)
        FonEst = Mid(Reg2, 457, 8)
        SFonEst = SFonEst + Val(FonEst)
        TFonEst = TFonEst + Val(FonEst)
        ViviE = Mid(Reg2, 465, 8)
        SViviE = SViviE + Val(ViviE)
        TViviE = TViviE + Val(ViviE)
        ' Always empty, and Val("") is 0, so both sums stay 0.
        FonFp = ""
        SFonFp = SFonFp + Val(FonFp)
        TFonFp = TFonFp + Val(FonFp)
        JHonF = Mid(Reg2, 119, 12)
        SJHonF = SJHonF + Val(JHonF)
        TJHonF = TJHonF + Val(JHonF)
        Frec = Mid(Reg2, 179, 12)
        SFrec = SFrec + Val(Frec)
        TFrec = TFrec + Val(Frec)
        JFalInj = Mid(Reg2, 35, 12)
        SJFalInj = SJFalInj + Val(JFalInj)
        TJFalInj = TJFalInj + Val(JFalInj)
        JFalSin = Mid(Reg2, 221, 12)
        SJFalSin = SJFalSin + Val(JFalSin)
        TJFalSin = TJFalSin + Val(JFalSin)
        dfev = Mid(Reg2, 233, 12)
        Sdfev = Sdfev + Val(dfev)
        Tdfev = Tdfev + Val(dfev)
        FaltS = Mid(Reg2, 245, 12)
        SFaltS = SFaltS + Val(FaltS)
        TFaltS = TFaltS + Val(FaltS)
        JRetroa = Mid(Reg2, 47, 12)
        SJRetroa = SJRetroa + Val(JRetroa)
        TJRetroa = TJRetroa + Val(JRetroa)
        SueD = Sueldo
        ' Runs only when the salary at positions 213-220 is nonzero, which also avoids a division
        ' by zero. If Sueldor is 0 and JRetroa is positive, PriRD = JRetroa / SueD is added;
        ' JRetroa 300 and SueD 100 give 3. RepTipo 3 adds nothing here.
        If Val(SueD) = 0 Then
        Else
            If RepTipo = 3 Then
                PriRD = 0
            Else
                If Val(Sueldor) = 0 And Val(JRetroa) > 0 Then PriRD = Val(JRetroa) / Val(SueD) Else PriRD = 0
                PriR = PriR + Val(Sueldor) + PriRD
            End If
            NumD = Val(Sueldor) + PriRD
            NUMEROS1(NumS, NumD, 12)
            Sueldor = NumS
        End If
        SSueldor = SSueldor + Val(Sueldor)
        TSueldor = TSueldor + Val(Sueldor)
        CompMes = Mid(Reg2, 95, 12)
        SCompMes = SCompMes + Val(CompMes)
        TCompMes = TCompMes + Val(CompMes)
        AuxEsp = Mid(Reg2, 59, 12)
        SAuxEsp = SAuxEsp + Val(AuxEsp)
        TAuxEsp = TAuxEsp + Val(AuxEsp)
        HPen = Mid(Reg2, 71, 12)
        SHPen = SHPen + Val(HPen)
        THPen = THPen + Val(HPen)
        ' DComp is the sum of the twelve amounts printed in a REIMS3 data line. DSub sums the same
        ' twelve S subtotals and DIss the twelve T totals.
        DComp = Val(FonEst) + Val(ViviE) + Val(JHonF) + Val(Frec) + Val(JFalInj) + Val(JFalSin) + Val(dfev) + Val(FaltS) + Val(JRetroa) + Val(CompMes) + Val(AuxEsp) + Val(HPen)
        ' Cuts the value to whole cents while absorbing binary error. 12.35 held as 12.3499999
        ' gives 1234.9999 + 0.05, Int gives 1235, so 12.35. 12.347 gives 12.34. Int rounds
        ' negatives down, so -12.341 gives -12.35.
        DComp = Int(DComp * 100 + 0.05) / 100
        NumD = DComp
        NUMEROS(NumS, NumD, 12)
        DComp1 = NumS
        DSub = SFonEst + SViviE + SJHonF + SFrec + SJFalInj + SJFalSin + Sdfev + SFaltS + SJRetroa + SCompMes + SAuxEsp + SHPen
        DSub = Int(DSub * 100 + 0.05) / 100
        NumD = DSub
        NUMEROS(NumS, NumD, 12)
        CommG = NumS
        DIss = TFonEst + TViviE + TJHonF + TFrec + TJFalInj + TJFalSin + Tdfev + TFaltS + TJRetroa + TCompMes + TAuxEsp + THPen
        DIss = Int(DIss * 100 + 0.05) / 100
        NumD = DIss
        NUMEROS(NumS, NumD, 12)
        DIss1 = NumS
        Deduct12 = Mid(Reg2, 257, 12)
        SDeduct12 = SDeduct12 + Val(Deduct12)
        TDeduct12 = TDeduct12 + Val(Deduct12)
        VaCFa = Mid(Reg2, 83, 12)
        SVaCFa = SVaCFa + Val(VaCFa)
        TVaCFa = TVaCFa + Val(VaCFa)
        AAsGas = Mid(Reg2, 437, 12)
        SAAsGas = SAAsGas + Val(AAsGas)
        TAAsGas = TAAsGas + Val(AAsGas)
        dres = Mid(Reg2, 373, 12)
        Sdres = Sdres + Val(dres)
        Tdres = Tdres + Val(dres)
        dres1 = Mid(Reg2, 385, 12)
        Sdres1 = Sdres1 + Val(dres1)
        Tdres1 = Tdres1 + Val(dres1)
        dres2 = Mid(Reg2, 397, 12)
        Sdres2 = Sdres2 + Val(dres2)
        Tdres2 = Tdres2 + Val(dres2)
        DResm = Mid(Reg2, 131, 12)
        TotalInv = Mid(Reg2, 491, 8)
        ' Splits the signed DResm into two positive columns. A leading "-" sends the last 11
        ' characters to DComp12, and anything else sends them to DComp13; the other column gets
        ' zero. For example, "-     150.00" gives DComp12 150 and DComp13 0.
        If Strings.Left(DResm, 1) = "-" Then
            DComp12 = " " & Strings.Right(DResm, 11)
            DComp13 = "         .00"
        Else
            DComp13 = " " & Strings.Right(DResm, 11)
            DComp12 = "         .00"
        End If
        SDComp12 = SDComp12 + Val(DComp12)
        TDComp12 = TDComp12 + Val(DComp12)
        SDComp13 = SDComp13 + Val(DComp13)
        TDComp13 = TDComp13 + Val(DComp13)
        ViviM = Mid(Reg2, 143, 12)
        SViviM = SViviM + Val(ViviM)
        TViviM = TViviM + Val(ViviM)
        PagVi = Mid(Reg2, 155, 12)
        SPagVi = SPagVi + Val(PagVi)
        TPagVi = TPagVi + Val(PagVi)
        AjusteD = Strings.Right(Space(12) & Mid(Reg2, 281, 8), 12)
        SAjusteD = SAjusteD + Val(AjusteD)
        TAjusteD = TAjusteD + Val(AjusteD)
        AjusteI = Strings.Right(Space(12) & Mid(Reg2, 289, 8), 12)
        SAjusteI = SAjusteI + Val(AjusteI)
        TAjusteI = TAjusteI + Val(AjusteI)
        Criterio = Mid(Reg2, 167, 12)
        SCriterio = SCriterio + Val(Criterio)
        TCriterio = TCriterio + Val(Criterio)
        Compin = Mid(Reg2, 107, 12)
        SCompin = SCompin + Val(Compin)
        TCompin = TCompin + Val(Compin)
        PagGe = Strings.Right(Space(12) & Mid(Reg2, 409, 8), 12)
        SPagGe = SPagGe + Val(PagGe)
        TPagGe = TPagGe + Val(PagGe)
        IimA = Strings.Right(Space(12) & Mid(Reg2, 417, 8), 12)
        SIimA = SIimA + Val(IimA)
        TIimA = TIimA + Val(IimA)
        Extras = Strings.Right(Space(12) & Mid(Reg2, 337, 8), 12)
        SExtras = SExtras + Val(Extras)
        TExtras = TExtras + Val(Extras)
        ImssA = Strings.Right(Space(12) & Mid(Reg2, 345, 8), 12)
        SImssA = SImssA + Val(ImssA)
        TImssA = TImssA + Val(ImssA)
        CapVi = Strings.Right(Space(12) & Mid(Reg2, 353, 8), 12)
        SCapVi = SCapVi + Val(CapVi)
        TCapVi = TCapVi + Val(CapVi)
        ExtP = Strings.Right(Space(12) & Mid(Reg2, 361, 8), 12)
        SExtP = SExtP + Val(ExtP)
        TExtP = TExtP + Val(ExtP)
        DiasT = Strings.Right(Space(12) & Mid(Reg2, 449, 8), 12)
        SDiasT = SDiasT + Val(DiasT)
        TDiasT = TDiasT + Val(DiasT)
        ' A two-digit year above "25" becomes 19xx and any other becomes 20xx, by string
        ' comparison: "98" gives 1998, "25" gives 2025, "07" gives 2007.
        If Strings.Right(FechaIni, 2) > "25" Then
            Fecha1 = "19"
        Else
            Fecha1 = "20"
        End If
        If Strings.Right(FechaFin, 2) > "25" Then
            Fecha2 = "19"
        Else
            Fecha2 = "20"
        End If
        If Strings.Right(FechaE, 2) > "25" Then
            Fecha3 = "19"
        Else
            Fecha3 = "20"
        End If
        If Strings.Right(Combo1.Text, 2) > "25" Then
            Fecha4 = "19"
        Else
            Fecha4 = "20"
        End If
        If Strings.Right(Combo2.Text, 2) > "25" Then
            Fecha5 = "19"
        Else
            Fecha5 = "20"
        End If
        ' DDMMYY becomes DD/MM/YYYY, so "150324" becomes "15/03/2024".
        FechaIni = Strings.Left(FechaIni, 2) & "/" & Mid(FechaIni, 3, 2) & "/" & Fecha1 & Strings.Right(FechaIni, 2)
        FechaFin = Strings.Left(FechaFin, 2) & "/" & Mid(FechaFin, 3, 2) & "/" & Fecha2 & Strings.Right(FechaFin, 2)
        FechaIng = Strings.Left(FechaE, 2) & "/" & Mid(FechaE, 3, 2) & "/" & Fecha3 & Strings.Right(FechaE, 2)
        FecI1 = Strings.Left(Combo1.Text, 2) & "/" & Mid(Combo1.Text, 3, 2) & "/" & Fecha4 & Strings.Right(Combo1.Text, 2)
        FecF1 = Strings.Left(Combo2.Text, 2) & "/" & Mid(Combo2.Text, 3, 2) & "/" & Fecha5 & Strings.Right(Combo2.Text, 2)
        ' TipoPlaza "T" writes nothing per record, only the per-key line in Error37. Any other
        ' value writes each record, as a DATOS.DBF record or a REIMS3 line. RepTipo 3 writes
        ' nothing per record.
        If TipoPlaza = "T" Then
        Else
            If RepTipo = 3 Then GoTo Error28
            If RepTipo = 2 Then
            Else
                GoTo Error43
            End If
            ' The dates are now DD/MM/YYYY, so these tests read the last two digits of the year
            ' and give the same prefixes. The record stores YYYYMMDD, so "15/03/2024" becomes
            ' "20240315".
            If Strings.Right(FechaIni, 2) > "25" Then
                Fecha1 = "19"
            Else
                Fecha1 = "20"
            End If
            If Strings.Right(FechaFin, 2) > "25" Then
                Fecha2 = "19"
            Else
                Fecha2 = "20"
            End If
            ' Field order of a DATOS.DBF record: key, first 36 characters of the name, department
            ' and the two record codes, the two dates, then the amounts in record order.
            cad = Clave1 + Strings.Left(ClaveN, 36) + TipoPz + CPrinci + Fecha1 + Strings.Right(FechaIni, 2) + Mid(FechaIni, 4, 2) + Strings.Left(FechaIni, 2) + Fecha2 + Strings.Right(FechaFin, 2) + Mid(FechaFin, 4, 2) + Strings.Left(FechaFin, 2) + FechaB + FechaR + Sueldo + Sueldod + VacPag + Extraord + PrimaV + Sueldor + TfG + FonP + TotGas + RealFe + FonEst + ViviE + FonFp + JHonF + Frec + JFalInj + JFalSin + dfev + FaltS + JRetroa + CompMes + AuxEsp + HPen + Deduct12 + VaCFa + AAsGas + dres + dres1 + dres2 + DComp12 + DComp13 + ViviM + PagVi + AjusteD + AjusteI + Criterio + Compin + PagGe + IimA + CapVi + ImssA + ExtP + DiasT + Space(8)
            mRegCad = cad
            FilePut(5, mRegCad, CInt(Apuntad), True)
            Apuntad = Apuntad + 1
            GoTo Error28
Error43:
            ' The identity columns come from the last successful MSTNOM lookup. DComp1 is this
            ' record's twelve-amount sum.
            PrintLine(5, """" + Clave1 + "  " + PlacaPatR1 + " " + ClaveN + " " + NXpat + " " + SxMat + " " + SxPat + " " + FechaIng + " " + FechaIni + " " + FechaFin + " " + FonEst + " " + ViviE + " " + JHonF + " " + Frec + " " + JFalInj + " " + JFalSin + " " + dfev + " " + FaltS + " " + JRetroa + " " + CompMes + " " + AuxEsp + " " + HPen + " " + DComp1)
        End If
Error28:
        ProgressBar1.Value = Renglon
        ' Keeps the values of the record just processed. When the next key differs, Error37 prints
        ' these before the new lookup replaces the current ones.
        ClavAnt = Clave1
        ClaveAnta = ClaveN
        NXpat1 = NXpat
        SxPat1 = SxPat
        SxMat1 = SxMat
        FechaIng1 = FechaIng
        FechaB1 = FechaB
        FechaR1 = FechaR
        Cuentas = Cuentas + 1
        Renglon = Renglon + 1
        GoTo Error15
' Runs once per key change and once at the end. For RepTipo 2 it does nothing, and the S sums are
' not reset. For any other RepTipo it formats the S sums, writes the key's output and clears them
' for the next key.
Error37:
        If RepTipo = 2 Then
        Else
            NumD = SVacPag
            NUMEROS(NumS, NumD, 8)
            SVacPagTxt = NumS
            NumD = SExtraord
            NUMEROS(NumS, NumD, 8)
            SExtraordTxt = NumS
            NumD = SPrimaV
            NUMEROS(NumS, NumD, 12)
            SPrimaVTxt = NumS
            NumD = SSueldor
            NUMEROS1(NumS, NumD, 12)
            SSueldorTxt = NumS
            NumD = STfG
            NUMEROS(NumS, NumD, 12)
            STfGTxt = NumS
            NumD = SFonP
            NUMEROS(NumS, NumD, 8)
            SFonPTxt = NumS
            NumD = STotGas
            NUMEROS(NumS, NumD, 8)
            STotGasTxt = NumS
            NumD = SRealFe
            NUMEROS(NumS, NumD, 8)
            SRealFeTxt = NumS
            NumD = SFonEst
            NUMEROS(NumS, NumD, 8)
            SFonEstTxt = NumS
            NumD = SViviE
            NUMEROS(NumS, NumD, 8)
            SViviETxt = NumS
            NumD = SFonFp
            NUMEROS(NumS, NumD, 12)
            SFonFpTxt = NumS
            NumD = SJHonF
            NUMEROS(NumS, NumD, 12)
            SJHonFTxt = NumS
            NumD = SFrec
            NUMEROS(NumS, NumD, 12)
            SFrecTxt = NumS
            NumD = SJFalInj
            NUMEROS(NumS, NumD, 12)
            SJFalInjTxt = NumS
            NumD = SJFalSin
            NUMEROS(NumS, NumD, 12)
            SJFalSinTxt = NumS
            NumD = Sdfev
            NUMEROS(NumS, NumD, 12)
            SdfevTxt = NumS
            NumD = SFaltS
            NUMEROS(NumS, NumD, 12)
            SFaltSTxt = NumS
            NumD = SJRetroa
            NUMEROS(NumS, NumD, 12)
            SJRetroaTxt = NumS
            NumD = SCompMes
            NUMEROS(NumS, NumD, 12)
            SCompMesTxt = NumS
            NumD = SAuxEsp
            NUMEROS(NumS, NumD, 12)
            SAuxEspTxt = NumS
            NumD = SHPen
            NUMEROS(NumS, NumD, 12)
            SHPenTxt = NumS
            NumD = SDeduct12
            NUMEROS(NumS, NumD, 12)
            SDeduct12Txt = NumS
            NumD = SVaCFa
            NUMEROS(NumS, NumD, 12)
            SVaCFaTxt = NumS
            NumD = SAAsGas
            NUMEROS(NumS, NumD, 12)
            SAAsGasTxt = NumS
            NumD = Sdres
            NUMEROS(NumS, NumD, 12)
            SdresTxt = NumS
            NumD = Sdres1
            NUMEROS(NumS, NumD, 12)
            Sdres1Txt = NumS
            NumD = Sdres2
            NUMEROS(NumS, NumD, 12)
            Sdres2Txt = NumS
            NumD = SDComp12
            NUMEROS(NumS, NumD, 12)
            SDComp12Txt = NumS
            NumD = SDComp13
            NUMEROS(NumS, NumD, 12)
            SDComp13Txt = NumS
            NumD = SViviM
            NUMEROS(NumS, NumD, 12)
            SViviMTxt = NumS
            NumD = SPagVi
            NUMEROS(NumS, NumD, 12)
            SPagViTxt = NumS
            NumD = SAjusteD
            NUMEROS(NumS, NumD, 12)
            SAjusteDTxt = NumS
            NumD = SAjusteI
            NUMEROS(NumS, NumD, 12)
            SAjusteITxt = NumS
            NumD = SCriterio
            NUMEROS(NumS, NumD, 12)
            SCriterioTxt = NumS
            NumD = SCompin
            NUMEROS(NumS, NumD, 12)
            SCompinTxt = NumS
            NumD = SPagGe
            NUMEROS(NumS, NumD, 12)
            SPagGeTxt = NumS
            NumD = SIimA
            NUMEROS(NumS, NumD, 12)
            SIimATxt = NumS
            NumD = SImssA
            NUMEROS(NumS, NumD, 12)
            SImssATxt = NumS
            NumD = SCapVi
            NUMEROS(NumS, NumD, 12)
            SCapViTxt = NumS
            NumD = SExtP
            NUMEROS(NumS, NumD, 12)
            SExtPTxt = NumS
            NumD = SDiasT
            NUMEROS(NumS, NumD, 12)
            SDiasTTxt = NumS
            NumD = SExtras
            NUMEROS(NumS, NumD, 12)
            SExtrasTxt = NumS
            ' PriR1 sums seven subtotals, and Ismused1 is its ratio to the salary subtotal; PriR1
            ' 30 and SSueldor 15 give 2. A zero or negative SSueldor gives 0 instead.
            PriR1 = SJHonF + SJFalInj + SJFalSin + SFaltS + SHPen + SVaCFa + SAAsGas
            If SSueldor <= 0 Then Ismused1 = 0 Else Ismused1 = PriR1 / SSueldor
            NumD = Ismused1
            NUMEROS(NumS, NumD, 8)
            Ismused11 = NumS
            NumD = PriR1
            NUMEROS(NumS, NumD, 8)
            PriR11 = NumS
            If RepTipo = 3 Then List1.Items.Add(Strings.Left(Reg1, 4) + " " + ClaveN + " " + PriR11 + " " + SSueldorTxt + " " + Ismused11)
            If RepTipo = 3 Then
                ' Mid replaces at most 8 characters from position 344; a shorter formatted
                ' value leaves the end of the old value in place. A key missing from MSTNOM
                ' leaves Reg1 holding another employee's record, which is not written.
                Mid(Reg1, 344, 8) = Ismused11
                ' YYY still holds the MSTNOM record number Error24 found, so the updated record
                ' goes back to the same position.
                If Strings.Left(Reg1, 4) = ClavAnt Then FilePut(2, Reg1, CInt(YYY), True)
            Else
                ' "T" prints one line per key with the employee columns and subtotals. Any other
                ' value prints a SUB-TOTAL line under the record lines, and "A" also adds a blank
                ' line.
                If TipoPlaza = "T" Then
                Else
                    GoTo Error33
                End If
                PrintLine(5, """" + ClavAnt + "  " + PlacaPatR1 + " " + ClaveAnta + " " + NXpat1 + " " + SxMat1 + " " + SxPat1 + " " + FechaIng1 + " " + FecI1 + " " + FecF1 + " " + SFonEstTxt + " " + SViviETxt + " " + SJHonFTxt + " " + SFrecTxt + " " + SJFalInjTxt + " " + SJFalSinTxt + " " + SdfevTxt + " " + SFaltSTxt + " " + SJRetroaTxt + " " + SCompMesTxt + " " + SAuxEspTxt + " " + SHPenTxt + " " + CommG)
                GoTo Error34
Error33:   '.......SUBT.............................................
                PrintLine(5, """      SUB-TOTAL                            " + Space(95) + SFonEstTxt + " " + SViviETxt + " " + SJHonFTxt + " " + SFrecTxt + " " + SJFalInjTxt + " " + SJFalSinTxt + " " + SdfevTxt + " " + SFaltSTxt + " " + SJRetroaTxt + " " + SCompMesTxt + " " + SAuxEspTxt + " " + SHPenTxt + " " + CommG)
Error34:
                If TipoPlaza = "A" Then PrintLine(5, Space(80))
            End If
            SVacPag = 0
            SExtraord = 0
            SPrimaV = 0
            SSueldor = 0
            STfG = 0
            SFonP = 0
            STotGas = 0
            SRealFe = 0
            SFonEst = 0
            SViviE = 0
            SFonFp = 0
            SJHonF = 0
            SFrec = 0
            SJFalInj = 0
            SJFalSin = 0
            Sdfev = 0
            SFaltS = 0
            SJRetroa = 0
            SCompMes = 0
            SAuxEsp = 0
            SHPen = 0
            SDeduct12 = 0
            SVaCFa = 0
            SAAsGas = 0
            Sdres = 0
            Sdres1 = 0
            Sdres2 = 0
            SDComp12 = 0
            SDComp13 = 0
            SViviM = 0
            SPagVi = 0
            SAjusteD = 0
            SAjusteI = 0
            SCriterio = 0
            SCompin = 0
            SPagGe = 0
            SIimA = 0
            SImssA = 0
            SCapVi = 0
            SExtP = 0
            SDiasT = 0
            SExtras = 0
        End If
        ' Temp1 is the return point: 1 goes on to the totals, 2 goes to the lookup of the new key.
        If Temp1 = 1 Then GoTo Error20
        If Temp1 = 2 Then GoTo Error29
Error42:
        '''TOTALES
        If RepTipo = 2 Or RepTipo = 3 Then GoTo Error21
        NumD = TVacPag
        NUMEROS(NumS, NumD, 8)
        TVacPagTxt = NumS
        NumD = TExtraord
        NUMEROS(NumS, NumD, 8)
        TExtraordTxt = NumS
        NumD = TPrimaV
        NUMEROS(NumS, NumD, 12)
        TPrimaVTxt = NumS
        NumD = TSueldor
        NUMEROS1(NumS, NumD, 12)
        TSueldorTxt = NumS
        NumD = TTfG
        NUMEROS(NumS, NumD, 12)
        TTfGTxt = NumS
        NumD = TFonP
        NUMEROS(NumS, NumD, 8)
        TFonPTxt = NumS
        NumD = TTotGas
        NUMEROS(NumS, NumD, 8)
        TTotGasTxt = NumS
        NumD = TRealFe
        NUMEROS(NumS, NumD, 8)
        TRealFeTxt = NumS
        NumD = TFonEst
        NUMEROS(NumS, NumD, 8)
        TFonEstTxt = NumS
        NumD = TViviE
        NUMEROS(NumS, NumD, 8)
        TViviETxt = NumS
        NumD = TFonFp
        NUMEROS(NumS, NumD, 12)
        TFonFpTxt = NumS
        NumD = TJHonF
        NUMEROS(NumS, NumD, 12)
        TJHonFTxt = NumS
        NumD = TFrec
        NUMEROS(NumS, NumD, 12)
        TFrecTxt = NumS
        NumD = TJFalInj
        NUMEROS(NumS, NumD, 12)
        TJFalInjTxt = NumS
        NumD = TJFalSin
        NUMEROS(NumS, NumD, 12)
        TJFalSinTxt = NumS
        NumD = Tdfev
        NUMEROS(NumS, NumD, 12)
        TdfevTxt = NumS
        NumD = TFaltS
        NUMEROS(NumS, NumD, 12)
        TFaltSTxt = NumS
        NumD = TJRetroa
        NUMEROS(NumS, NumD, 12)
        TJRetroaTxt = NumS
        NumD = TCompMes
        NUMEROS(NumS, NumD, 12)
        TCompMesTxt = NumS
        NumD = TAuxEsp
        NUMEROS(NumS, NumD, 12)
        TAuxEspTxt = NumS
        NumD = THPen
        NUMEROS(NumS, NumD, 12)
        THPenTxt = NumS
        NumD = TDeduct12
        NUMEROS(NumS, NumD, 12)
        TDeduct12Txt = NumS
        NumD = TVaCFa
        NUMEROS(NumS, NumD, 12)
        TVaCFaTxt = NumS
        NumD = TAAsGas
        NUMEROS(NumS, NumD, 12)
        TAAsGasTxt = NumS
        NumD = Tdres
        NUMEROS(NumS, NumD, 12)
        TdresTxt = NumS
        NumD = Tdres1
        NUMEROS(NumS, NumD, 12)
        Tdres1Txt = NumS
        NumD = Tdres2
        NUMEROS(NumS, NumD, 12)
        Tdres2Txt = NumS
        NumD = TDComp12
        NUMEROS(NumS, NumD, 12)
        TDComp12Txt = NumS
        NumD = TDComp13
        NUMEROS(NumS, NumD, 12)
        TDComp13Txt = NumS
        NumD = TViviM
        NUMEROS(NumS, NumD, 12)
        TViviMTxt = NumS
        NumD = TPagVi
        NUMEROS(NumS, NumD, 12)
        TPagViTxt = NumS
        NumD = TAjusteD
        NUMEROS(NumS, NumD, 12)
        TAjusteDTxt = NumS
        NumD = TAjusteI
        NUMEROS(NumS, NumD, 12)
        TAjusteITxt = NumS
        NumD = TCriterio
        NUMEROS(NumS, NumD, 12)
        TCriterioTxt = NumS
        NumD = TCompin
        NUMEROS(NumS, NumD, 12)
        TCompinTxt = NumS
        NumD = TPagGe
        NUMEROS(NumS, NumD, 12)
        TPagGeTxt = NumS
        NumD = TIimA
        NUMEROS(NumS, NumD, 12)
        TIimATxt = NumS
        NumD = TImssA
        NUMEROS(NumS, NumD, 12)
        TImssATxt = NumS
        NumD = TCapVi
        NUMEROS(NumS, NumD, 12)
        TCapViTxt = NumS
        NumD = TExtP
        NUMEROS(NumS, NumD, 12)
        TExtPTxt = NumS
        NumD = TDiasT
        NUMEROS(NumS, NumD, 12)
        TDiasTTxt = NumS
        NumD = TExtras
        NUMEROS(NumS, NumD, 12)
        TExtrasTxt = NumS
        PrintLine(5, """      TOTAL                  " + Space(109) + TFonEstTxt + " " + TViviETxt + " " + TJHonFTxt + " " + TFrecTxt + " " + TJFalInjTxt + " " + TJFalSinTxt + " " + TdfevTxt + " " + TFaltSTxt + " " + TJRetroaTxt + " " + TCompMesTxt + " " + TAuxEspTxt + " " + THPenTxt + " " + DIss1)
        GoTo Error21
Error31:
        ' Combo4 "N" keeps the base salary as read. Otherwise MSTDEP is scanned from record 1 for
        ' the department at positions 191-192 to get its TipoD.
        If Combo4.Text = "N" Then
            CalcA = SueldoB
            GoTo Error32
        End If
        NumBan = 1
        GoTo Error30
Sigla:
        ' Scales SueldoB by TipoD. Values 1 to 6 multiply it by 7 / TipoD, so 2 and 500 give 1750.
        ' Values 13 and 15 multiply it by 15 / TipoD, so 13 and 1300 give 1500. Values 7 and 10
        ' leave it unchanged. Any other value keeps the previous CalcA, and a department missing
        ' from MSTDEP keeps the previous TipoD.
        NumI = Val(TipoD) : If NumI >= 1 And NumI <= 6 Then CalcA = 7 / NumI * SueldoB
        If NumI = 10 Then CalcA = 10 / NumI * SueldoB
        If NumI = 13 Or NumI = 15 Then CalcA = 15 / NumI * SueldoB
        If NumI = 7 Then CalcA = 7 / NumI * SueldoB
Error32:
        GoTo Error35
Error30:
        ' Each processed record rescans MSTDEP, so the cost grows with the size of both files.
        If NumBan > LOF(4) / 150 Then
            Valgum = 1
            GoTo Sigla
        End If
        FileGet(4, Reg3, NumBan, True)
        If Mid(Reg3, 4, 2) = SexNom Then
        Else
            GoTo Error45
        End If
        TipoD = Mid(Reg3, 132, 2)
        Valgum = 0
        GoTo Sigla
Error45:
        NumBan = NumBan + 1
        GoTo Error30
Error14:
        ' DATOS.DBF with at least one data record: the last record ends with Chr(26), the dBase
        ' end-of-file byte. Record 1 gets the data-record count at positions 5-6 as two bytes, low
        ' byte first, so 300 is stored as Chr(44) & Chr(1).
        If RepTipo = 3 Then
        ElseIf RepTipo = 2 And Apuntad - 1 >= 4 Then
            FileGet(5, mRegCad, Apuntad - 1, True)
            ' FileGet reads as many characters as mRegCad currently holds. Padding or cutting it
            ' to 566 makes sure position 566 exists for Mid.
            mRegCad = Strings.Left(mRegCad + Space(566), 566)
            Mid(mRegCad, 566, 1) = Chr(26)
            FilePut(5, mRegCad, CInt(Apuntad - 1), True)
            FileGet(5, mRegCad, 1, True)
            Codificacion = Apuntad - 4 : TotalRCad = Chr(Codificacion Mod 256) & Chr(Codificacion \ 256)
            Mid(mRegCad, 5, 2) = TotalRCad
            FilePut(5, mRegCad, 1, True)
            FileClose()
        Else
        End If
        FileClose()
        ' The scratch copy is removed once the report has been written.
        Kill(La400.Text + "NOMAS" & Li & ".TXT")
        GoTo Error12
Error24:
        ' Binary search of MSTNOM by the key at positions 1-4, compared as strings, so MSTNOM must
        ' be sorted ascending by that key. It starts at the last record with a step equal to the
        ' record count, halves the step after each read and moves by the rounded step. With 8
        ' records and the key at record 3 it reads 8, 4, 2 and then 3.
        YYY = LOF(2) / 600
        XXX = YYY
Error36:
        ' An empty MSTNOM gives YYY 0, which is raised to 1, and the next test then reports the
        ' key as not found.
        If YYY < 1 Then YYY = 1
        If YYY > LOF(2) / 600 Then
            FalP = 1
            GoTo Error27
        End If
        FileGet(2, Reg1, YYY, True)
        If XXX < 0.01 Then
            FalP = 1
            GoTo Error27
        End If
        XXX = XXX / 2
        YYY1 = Mid(Reg1, 1, 4)
        ClaveM = Mid(Reg1, 1, 4)
        If YYY1 > NumE Then
            YYY = Int(YYY - XXX + 0.5)
        ElseIf YYY1 < NumE Then
            YYY = Int(YYY + XXX + 0.5)
        Else
            ' The name is joined from two parts with "$" turned into spaces. These identity values
            ' stay set until the next successful lookup.
            NomE = Mid(Reg1, 6, 22) + Mid(Reg1, 127, 15)
            NXpat = Mid(Reg1, 38, 11)
            SxPat = Mid(Reg1, 93, 18)
            SxMat = Mid(Reg1, 28, 10) + Mid(Reg1, 124, 3)
            FechaE = Mid(Reg1, 73, 6)
            For Contador = 1 To Len(NomE)
                If Mid(NomE, Contador, 1) = "$" Then Mid(NomE, Contador, 1) = " "
            Next Contador
            YYY = YYY
            Encontro = YYY
            ClaveN = NomE
            GoTo Error27
        End If
        GoTo Error36
Error13:
        FileClose()
Error12:
        ' The common exit for a normal finish, an empty NOM file and a missing department.
        ' RECORD1.TXT ends holding 17.
        ProgressBar1.Visible = False
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 17)
        FileClose(1)
        If Dir(La400.Text + "duro433" & Li & ".txt") <> "" Then Kill(La400.Text + "duro433" & Li & ".txt")
        ' Only RepTipo 0 reports the REIMS3 file and opens duro63. Other values that also wrote
        ' REIMS3 end without a message.
        If RepTipo = 0 Then
            MsgBox("!! EL ARCHIVO REIMS3" & Li & ".TXT SE GUARDO EN " & La400.Text & "!!")
            duro63.ShowDialog()
            duro63.Close()
        End If
        Finally
            FileClose()
            If Dir(La400.Text + "duro433" & Li & ".txt") <> "" Then Kill(La400.Text + "duro433" & Li & ".txt")
        End Try
    End Sub
End Class
