' Computes pay-period amounts for one employee key and appends them as a 600-character record to
' the MOVTOS file of the current company code. NOMINA runs in three stages joined by GoTo labels:
' a first pass over the master files, a duplicate check across the NOM, MOVNOM and MOVTOS files,
' and a final pass that rebuilds values and writes the record. Every stage reads small settings
' files from the La400.Text folder. It also binary-searches MSTNOM (600-byte records keyed by
' columns 1-4) and MSTDEP (150-byte records keyed by columns 4-5). All intermediate values live in
' the procedure's locals and carry across the label jumps, so the jump order decides which values
' each step sees.
Partial Class duro61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control enters at the top, jumps to BuscaEmp, and each search label jumps back to its caller
    ''' label with a found or not-found flag set (Clavee for employees, NoDep for departments and
    ''' movements). No label is reached by falling through from an unrelated block. Every route ends
    ''' at Fin, Salida or Termina, and Termina closes all files and calls COMMAND5_Click.
    ''' </summary>
    Private Sub NOMINA()

        Dim FecBaja, FecIngreso, Relleno As String
        Dim D7, Faltas1 As Object
        Dim Diari, PE, LimPE, OtraPerc1, OtraPerc2, HorasDob, SalMin, DiasTope, Contador As Double
        Dim E8Txt, SntTxt, Sec4Txt, Sec3Txt, Por3Txt, Por2Txt, CmsvtTxt, Actu30Txt, Actu26Txt, Actu22Txt, Actu18Txt, Actu14Txt, Actu10Txt, Actu8Txt As String
        Dim Ahp, Ah6, Ah, Ah2, Ah4 As String
        Dim Tsemana, AA1, AniosTxt As String
        Dim SalAnt, vakey, segvacas, SegRet, Prientrada, BonoAyu, Ham, ExisteNom, PrePun, PreAsi, NoDep As Double
        Dim Actu2, Actu4, Actu5, Actu6, REG2, Ayu3, Ayu4, AyudantM, RegStr, Ingreso, CveReg, D10, SemP, AyuDesp As String
        Dim FeDi, MCs, D1, D2, D3, D4, D5, D6, ConStr, CveDepto, Lmine, Lhshe, ConTxt, xclave3, MC, xcad20, smana, Ram1 As String
        Dim RetFVI, RetVivAnti, RetFondoViv, E11, CT, DE1, AyuTrans, PrePunt, PreAsis, SalInt, F3, LimSF, DiaS, Diaactu, SF, con As Double
        Dim VarMin, VarHr, MinT, FracHr, Rang, RangAux, MC1, Clavee, CveGenPre, NumFal, VarTransp, VarPreP, VarPreA, NumMin, VarSUA, CuAyuT As Double

        Dim LinA, LinB, LinC, LinD, LinE, LinTot As String
        Dim FmtDias, FmtAh5, FmtAh1, FmtCero1, FmtPor3, FmtBono, FmtE11, FmtCero2, FmtSalDiaF, FmtExte3 As String
        Dim FmtReloj, FmtHoras, FmtMin, FmtHorasDob, FmtD1, FmtSec3, FmtD2, FmtSec4, FmtSec5, FmtIPas, FmtIPPu As String
        Dim FmtSalario, FmtSalInt, FmtMinimo, FmtOtra1, FmtOtra2, FmtActu18, FmtPAY, FmtBonoTrac, FmtSnt, FmtSec6a As String
        Dim FmtDed1, FmtDed2, FmtDed3, FmtPrimaV, FmtE5, FmtE7, FmtE6, FmtIAyu, FmtCero3, FmtAh3 As String
        Dim FmtActu8, FmtActu10, FmtActu14, FmtActu30, FmtCmsvt, FmtE8, FmtActu22, FmtActu26 As String
        Dim X1 As Double
        Dim FechaIni, FechaFin, NumSem, NumEmp, DR, rb1, rb2, DiasTxt, Siglo, FecFin, FecIng As String
        Dim E5, E6, E7, E8, Ded1, Ded2, Ded3, Seccion3, Seccion4, Seccion5, Seccion6a, Snt, ValD1, ValD2, ValD3, Por3, Cmsvt As Double
        Dim Actu8, Actu10, Actu14, Actu18, Actu22, Actu26, Actu30, Ah1, Ah3, Ah5, Reloj As Double
        Dim DiasAnt2, AniosAnt, DiasAnt, DiasTot, DiaFin, DiaIni, Mes, AniosDif, AnioFin, AnioIng, DiasUltimo, DiasPrimer, DiasMes, DiaAcum As Double
        Dim FmtPrimaVac, FmtDifVac, FmtVacInt As String
        Dim PrimaAnt, PrimaVac, BaseAnt, BaseVac, PropAgui, PropPrima, PropVac, Largo, FL As Double
        Dim DifVac, ImpVacInt, SalVacInt, ImpVac, DiasVac1, DiasVac, Paso, Anios1, Anios As Double
        Dim NumReng, clave3, clavenoma As String
        Dim PuntNuevo As Double
        Dim Neg1, Llavemov, v1 As String
        Dim Negli, qe, F5, F7, F9, G, PuntPres As Double
        Dim tipo3, PDP As String
        Dim IAyu, IPPu, IPas, BonoRegio, bonotrac, PrimaV, SalDiaF, Exte3 As Double
        Dim Sem, Codigo1, tipo2, CveInf, TraCan, NomP, NomDepto As String
        Dim Reclc As Double
        Dim HamStr, Relca, LinFAct2, LinFAct As String
        Dim F4, num_renglon, num_renglon2, PuntMov, GenP, Dec, VarSem As Double
        Dim NumNomAnt, NumRegAnt, NomDep, ClaveLei As String
        Dim Punt, BaseCalc, F10, PAY As Double
        Dim Mintr, Hstr, ClaveBus, Clave As String
        Dim PreapD, PreasD, DespenD, AyutrD, zcad22 As String
        Dim Cia, Semn, CorNo, NumDep, NumReg, NumNom As String
        Dim DiasAli As Double
        Dim xDespenR As String
        Dim Salto As Double
        Dim NombreE As String
        Dim L1 As Double
        Dim Reg1, RegEmp, RegSal As String

        ' Buffers sized to each file's record length (600 for MSTNOM/MOVTOS/MOVNOM/NOM, 150 for
        ' MSTDEP, 72 for PERCEA, 140 for DEDUCB), so FileGet fills a whole record into the string.
        Dim LinOut As String = New String(" "c, 600)
        Dim LinDep As String = New String(" "c, 150)
        Dim LinOut1 As String = New String(" "c, 72)
        Dim LinAcu As String = New String(" "c, 140)
        ' MC is the company code taken from the working folder and appended to most file names. It
        ' is read again before each stage that opens files, because later steps overwrite MC with
        ' numeric text.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MC)
        FileClose(1)
        ' The last two characters of FeDi choose which MIN1xx.TXT file supplies NumMin.
        FileOpen(1, La400.Text & "FEDIA" & MC & ".TXT", OpenMode.Input)
        Input(1, FeDi)
        FileClose(1)
        FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
        Input(1, Ram1)
        FileClose(1)
        FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
        Input(1, VarSUA)
        FileClose(1)
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        Input(1, xcad20)
        FileClose(1)
        ' DANOM.TXT is one fixed-width line: chars 1-6 NumNom, 7-12 NumReg, 13-14 NumDep, 15-16
        ' CorNo, 17-18 Semn, and the last 8 chars Cia.
        NumNom = Mid(xcad20, 1, 6)
        NumReg = Mid(xcad20, 7, 6)
        NumDep = Mid(xcad20, 13, 2)
        CorNo = Mid(xcad20, 15, 2)
        Semn = Mid(xcad20, 17, 2)
        Cia = Strings.Right(xcad20, 8)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FeDi, 2) & ".TXT", OpenMode.Input)
        Input(1, NumMin)
        FileClose(1)
        FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input)
        Input(1, VarPreA)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input)
        Input(1, VarPreP)
        FileClose(1)
        FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Input)
        Input(1, VarTransp)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, NumFal)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, Faltas1)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MC)
        FileClose(1)
        ' Record 1 of PERCEA holds four 9-character descriptors at columns 1, 37, 49 and 61. Their
        ' first six characters later decide which computed amount goes into the D1, D2, D3 and D5
        ' slots.
        FileOpen(1, La400.Text & "PERCEA" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, LinOut1, 1, True)
        zcad22 = LinOut1
        FileClose(1)
        DespenD = Mid(zcad22, 1, 9)
        PreasD = Mid(zcad22, 37, 9)
        PreapD = Mid(zcad22, 49, 9)
        AyutrD = Mid(zcad22, 61, 9)
        FileClose(1)
        ' Columns 21-39 of DEDUCB record 1 go into xDespenR, which Sem162 tests for the text
        ' "Alimentacion".
        FileOpen(1, La400.Text & "DEDUCB" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, LinAcu, 1, True)
        FileClose(1)
        xDespenR = Mid(LinAcu, 21, 19)
        FileOpen(1, La400.Text & "GENPRE" & MC & ".TXT", OpenMode.Input)
        Input(1, CveGenPre)
        FileClose(1)
        ' Department and employee masters stay open as file numbers 3 and 4 for the binary
        ' searches until Fin closes every file.
        FileOpen(3, La400.Text & "MSTDEP" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        FileOpen(4, La400.Text & "MSTNOM" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' The employee key is padded or cut to four characters to match the width of the MSTNOM
        ' key, e.g. "12" becomes "12  ".
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, xclave3)
        FileClose(1)
        xclave3 = Strings.Left(xclave3 & Space(4), 4)
        Clave = xclave3
        ClaveBus = Clave
        GoTo BuscaEmp

' Reached from BuscaEmp. Clavee = 1 means the key was not found, so the first pass stops and
' processing moves to Fin.
SeekClave:
        If Clavee = 1 Then
            Clavee = 0
            MsgBox("Esta clave no existe.")
            GoTo Fin
        End If
        MC1 = Val(ConTxt)
        ' When Ram1 is positive, days are turned into 8-hour blocks and the fractional hours times
        ' 100 become the minutes. For example, MC1 = 5.3 gives 42.4, so Rang = 42 and MinT = 40.
        If Val(Ram1) > 0 Then
            Rang = Int(MC1 * 8)
            FracHr = MC1 * 8 - Int(MC1 * 8)
            MinT = Int(FracHr * 100 + 0.5)
            GoTo Sem11
        End If
        ' Total minutes are days × (VarHr×60 + VarMin), then split into hours and rounded minutes.
        ' For example, VarHr 8, VarMin 30 and MC1 6 give 2880 + 180 = 3060 minutes, so Rang = 51
        ' and MinT = 0.
        Rang = VarHr * MC1 * 60
        MinT = VarMin * MC1
        MinT = Rang + MinT
        Rang = Int(MinT / 60)
        MinT = Int(MinT - Rang * 60 + 0.5)
        ' Rounding can push the remainder to exactly 60 when it is 59.5 or more, so that case
        ' carries one hour.
        If MinT = 60 Then
            MinT = 0
            RangAux = Rang + 1
            Rang = RangAux
        End If

Sem11:
        ' Str puts a leading space before non-negative numbers. Dropping the first character
        ' removes it, e.g. 51 becomes "51".
        Hstr = Str(Rang)
        Hstr = Strings.Right(Hstr, Len(Hstr) - 1)
        Mintr = Str(MinT)
        Mintr = Strings.Right(Mintr, Len(Mintr) - 1)
        Lhshe = Hstr
        Lmine = Mintr
        ' A blank or "00" CorNo looks up the department by the employee's own code (columns
        ' 142-143). Any other CorNo overrides it.
        If CorNo = "" Or CorNo = "  " Or CorNo = "00" Then
            ClaveBus = CveDepto
            GoTo BuscaDep
        End If
        ClaveBus = CorNo
        GoTo BuscaDep

Sem33:
        ' With an empty CorNo, con comes from ConStr instead of the department record's columns
        ' 132-133.
        If CorNo = "" Then con = Val(ConStr)
        ' SF scales the daily wage DiaS by Diaactu (a percentage, hence the division by 100) and
        ' by the day factor (7/con)×MC1. For example, DiaS 100, con 7, MC1 7 and Diaactu 10 give
        ' 7000/100 = 70.00.
        If Diaactu = 0 Then
            SF = 0
        Else
            If con >= 1 And con <= 7 Then
                SF = Int(DiaS * (7 / con) * MC1 * Diaactu + 0.5) / 100
            Else
                GoTo Sem40
            End If
            ' The cap is 130% of NumMin times the same day factor. It is skipped when NumFal is 0,
            ' 2 or 3, and it applies only to the con 1-7 branch.
            LimSF = Int(NumMin * 1.3 * (7 / con) * MC1 + 0.5) / 100
            If NumFal = 0 Or NumFal = 3 Or NumFal = 2 Then GoTo Sem60
            If SF > LimSF Then SF = LimSF
            GoTo Sem60

Sem40:
            ' The con 10, 13 and 15 cases use factors 10/con and 15/con without any cap. Any other
            ' con value (0, 8, 9, 11, 12, 14 or above 15) leaves SF unchanged.
            If con = 10 Then
                SF = Int(DiaS * (10 / con) * MC1 * Diaactu + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                SF = Int(DiaS * (15 / con) * MC1 * Diaactu + 0.5) / 100
            End If
        End If

Sem60:
        ' PE repeats the SF rules with Diari as the percentage and Faltas1 as the cap switch.
        If Diari = 0 Then
            PE = 0
        Else
            If con >= 1 And con <= 7 Then
                PE = Int(DiaS * (7 / con) * MC1 * Diari + 0.5) / 100
            Else
                GoTo Sem80
            End If
            LimPE = Int(NumMin * 1.3 * (7 / con) * MC1 + 0.5) / 100
            If Faltas1 = 0 Or Faltas1 = 3 Or Faltas1 = 2 Then GoTo Sem90
            If PE > LimPE Then PE = LimPE
            GoTo Sem90

Sem80:
            If con = 10 Then
                PE = Int(DiaS * (10 / con) * MC1 * Diari + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                PE = Int(DiaS * (15 / con) * MC1 * Diari + 0.5) / 100
            End If
        End If

Sem90:
        ' Bonuses are computed only when GENPRE holds a nonzero value. The base F3 is the daily
        ' wage when VarSUA is 0, and SalInt otherwise.
        If CveGenPre <> 0 Then
            If VarSUA = 0 Then
                F3 = DiaS
            Else
                F3 = SalInt
            End If
            ' Each bonus is F3 × the day factor × its percentage from PREAS, PREPU or AYUTR,
            ' rounded to cents. For example, F3 200, factor 7 and rate 10 give 140.00.
            If con >= 1 And con <= 7 Then
                PreAsis = Int(F3 * (7 / con) * MC1 * VarPreA + 0.5) / 100
            ElseIf con = 10 Then
                PreAsis = Int(F3 * (10 / con) * MC1 * VarPreA + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                PreAsis = Int(F3 * (15 / con) * MC1 * VarPreA + 0.5) / 100
            End If
            If con >= 1 And con <= 7 Then
                PrePunt = Int(F3 * (7 / con) * MC1 * VarPreP + 0.5) / 100
            ElseIf con = 10 Then
                PrePunt = Int(F3 * (10 / con) * MC1 * VarPreP + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                PrePunt = Int(F3 * (15 / con) * MC1 * VarPreP + 0.5) / 100
            End If
            If con >= 1 And con <= 7 Then
                AyuTrans = Int(F3 * (7 / con) * MC1 * VarTransp + 0.5) / 100
            ElseIf con = 10 Then
                AyuTrans = Int(F3 * (10 / con) * MC1 * VarTransp + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                AyuTrans = Int(F3 * (15 / con) * MC1 * VarTransp + 0.5) / 100
            End If
            ' The descriptor prefixes route each amount into a D slot. A later matching line
            ' overwrites an earlier one.
            If Strings.Left(DespenD, 6) = "PRE.AS" Then D1 = Str(PreAsis)
            If Strings.Left(DespenD, 6) = "DESPE." Then D1 = Str(PreAsis)
            ' MC is reused here as the numerator of the PAY factor ("7", "10" or "15"), and DE1
            ' holds con. Fin reads MCIA.TXT again before MC is used in file names.
            If con >= 1 And con <= 7 Then
                MC = CStr(7)
                DE1 = con
                CT = 1
            End If
            If con = 10 Then
                MC = CStr(10)
                DE1 = con
                CT = 1
            End If
            If con = 13 Or con = 15 Then
                MC = CStr(15)
                DE1 = con
                CT = 2
            End If
            ' When employee columns 235-242 equal 1, PAY is 10% of DiaS × MC1 × MC/DE1. For
            ' example, DiaS 100, MC1 7 and con 7 give 70.00.
            If Val(Mid(LinOut, 235, 8)) = 1 Then
                PAY = Int(DiaS * MC1 * (CDbl(MC) / DE1) * 100 * 0.1 + 0.5) / 100
                D4 = Str(PAY)
            End If
            If Strings.Left(PreasD, 6) = "PRE.PU" Then D2 = Str(PrePunt)
            If Strings.Left(AyutrD, 6) = "AYU.TR" Then D3 = Str(AyuTrans)
            ' E11 is 0.4% of NumMin per factor day, because the 0.4 is divided by 100. It fills D5
            ' or D3 only when those descriptors start with "DESPE.".
            BaseCalc = NumMin
            F10 = 0
            If con >= 1 And con <= 7 Then
                E11 = Int(BaseCalc * (7 / con) * MC1 * 0.4 + 0.5) / 100
            Else
                If con = 10 Then
                    E11 = Int(BaseCalc * (10 / con) * MC1 * 0.4 + 0.5) / 100
                Else
                    If con = 13 Or con = 15 Then
                        E11 = Int(BaseCalc * (15 / con) * MC1 * 0.4 + 0.5) / 100
                    End If
                End If
            End If
            If Strings.Left(PreapD, 6) = "DESPE." Then D5 = Str(E11)
            If Strings.Left(AyutrD, 6) = "DESPE." Then D3 = Str(E11)
        End If
        ' Positive withholding fields from the employee record (columns 352, 360 and 368) are
        ' applied last, so they replace whatever D1-D3 held.
        D6 = Str(SF)
        D7 = Str(PE)
        If RetFondoViv > 0 Then D1 = CStr(RetFondoViv)
        If RetVivAnti > 0 Then D2 = CStr(RetVivAnti)
        If RetFVI > 0 Then D3 = CStr(RetFVI)
        ' The first pass ends here. Fin repeats the lookups with the files reopened, and only the
        ' values it computes reach the output record.
        GoTo Fin

' Binary search of MSTDEP on columns 4-5. Punt and Salto both start at the record count. Each
' probe halves Salto and moves Punt by the rounded step, and the search stops on an exact match or
' when Salto drops below 0.01.
BuscaDep:
        Punt = LOF(3) / 150
        Salto = CStr(Punt)
        Do
            ' Clamping keeps probes inside the file. With an empty file the count is 0, so the
            ' clamped Punt of 1 exceeds it and the search reports not found at once.
            If Punt < 1 Then Punt = 1
            If Punt > LOF(3) / 150 Then
                NoDep = 1
                GoTo Sem33
            End If
            FileGet(3, LinDep, Punt, True)
            ' The step has shrunk below a hundredth without a match. NoDep = 1 tells the caller
            ' that no department was found.
            If Salto < 0.01 Then
                NoDep = 1
                GoTo Sem33
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinDep, 4, 2)
            MCs = Mid(LinDep, 4, 2)
            ' The keys are compared as strings, so MSTDEP must be stored sorted in that same order
            ' for the search to converge.
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' From the matched department: the name at columns 12-26 and con, a two-digit day count at
        ' columns 132-133, which drives every formula factor.
        NomDep = Mid(LinDep, 12, 15)
        con = Val(Mid(LinDep, 132, 2))
        GoTo Sem33

' Same halving search over MSTNOM, keyed by columns 1-4. Clavee = 1 marks not found.
BuscaEmp:
        Punt = LOF(4) / 600
        Salto = CStr(Punt)
        Do
            If Punt < 1 Then Punt = 1
            If Punt > LOF(4) / 600 Then
                Clavee = 1
                GoTo SeekClave
            End If
            FileGet(4, LinOut, Punt, True)
            If Salto < 0.01 Then
                Clavee = 1
                GoTo SeekClave
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinOut, 1, 4)
            MCs = Mid(LinOut, 1, 4)
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' Fixed columns of the employee record: hours and minutes per day, daily wage (49-60),
        ' SalInt (61-72), the SF and PE percentages, the three withholding fields, and the
        ' department code (142-143).
        VarHr = Val(Mid(LinOut, 157, 2))
        VarMin = Val(Mid(LinOut, 159, 2))
        DiaS = Val(Mid(LinOut, 49, 12))
        SalInt = Val(Mid(LinOut, 61, 12))
        Diaactu = Val(Mid(LinOut, 181, 6))
        Diari = Val(Mid(LinOut, 408, 6))
        RetFondoViv = Val(Mid(LinOut, 352, 8))
        RetVivAnti = Val(Mid(LinOut, 360, 8))
        RetFVI = Val(Mid(LinOut, 368, 8))
        CveDepto = Mid(LinOut, 142, 2)
        GoTo SeekClave

' Second stage: close every handle, reload settings, and check whether this employee and pay
' period already exist before computing the amounts that get written.
Fin:
        FileClose()
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, xclave3)
        FileClose(1)
        xclave3 = Strings.Left(xclave3 & Space(4), 4)
        Clave = xclave3
        Reg1 = New String(" "c, 600)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, PreAsi)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, PrePun)
        FileClose(1)
        FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
        Input(1, VarSUA)
        FileClose(1)
        FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input)
        Input(1, VarPreA)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input)
        Input(1, VarPreP)
        FileClose(1)
        FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Input)
        Input(1, VarTransp)
        FileClose(1)
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        Input(1, xcad20)
        FileClose(1)
        NumNom = Mid(xcad20, 1, 6)
        NumReg = Mid(xcad20, 7, 6)
        NumDep = Mid(xcad20, 13, 2)
        CorNo = Mid(xcad20, 15, 2)
        Semn = Mid(xcad20, 17, 2)
        Cia = Strings.Right(xcad20, 8)
        ' The previous period values are kept so Sem157 can fall back to NumRegAnt when NumReg is
        ' empty.
        NumNomAnt = NumNom
        NumRegAnt = NumReg
        ' ConStr is reassigned from the department record in BuscaDep2.
        ConStr = CorNo
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MC)
        FileClose(1)
        ' VarSem later picks CT, the multiplier for BonoAyu: 0→1, 1/2/4/5→2, 3→4.
        FileOpen(1, La400.Text & "SEMANA" & MC & ".TXT", OpenMode.Input)
        Input(1, VarSem)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & MC & ".TXT", OpenMode.Input)
        Input(1, FeDi)
        FileClose(1)
        Dec = 0
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FeDi, 2) & ".TXT", OpenMode.Input)
        Input(1, NumMin)
        FileClose(1)
        FileOpen(1, La400.Text & "PERCEA" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, LinOut1, 1, True)
        zcad22 = LinOut1
        FileClose(1)
        DespenD = Mid(zcad22, 1, 9)
        PreasD = Mid(zcad22, 37, 9)
        PreapD = Mid(zcad22, 49, 9)
        AyutrD = Mid(zcad22, 61, 9)
        FileClose(1)
        FileOpen(1, La400.Text & "GENPRE" & MC & ".TXT", OpenMode.Input)
        Input(1, CveGenPre)
        GenP = CveGenPre
        FileClose(1)
        ' MOVTOS is opened as file 2 so BuscaMov can look for an existing movement for this
        ' employee.
        FileOpen(2, La400.Text & "MOVTOS" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        PuntMov = LOF(2) / 600 + 1
        FileOpen(1, La400.Text & "MOVNOM" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        FileOpen(3, La400.Text & "MSTDEP" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        FileOpen(4, La400.Text & "MSTNOM" & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' The NOM file name combines the last two characters of FeDi with the company code.
        FileOpen(6, La400.Text & "NOM" & Strings.Right(FeDi, 2) & MC & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        num_renglon2 = 1
        num_renglon = 1
        ' The six characters are regrouped from last pair to first, e.g. "123456" becomes
        ' "563412", so the last pair is compared first. LinFAct2 does the same for NumReg.
        LinFAct = NumNom
        LinFAct = Strings.Right(LinFAct, 2) & Mid(LinFAct, 3, 2) & Strings.Left(LinFAct, 2)
        F4 = Val(NumNom)
        LinFAct2 = NumReg
        LinFAct2 = Strings.Right(LinFAct2, 2) & Mid(LinFAct2, 3, 2) & Strings.Left(LinFAct2, 2)
        ' Relca is the four-character employee key followed by the regrouped NumNom, in the same
        ' layout Llavemov builds from file records.
        Relca = Clave & LinFAct
        GoTo Sem125

Sem130:
        GoTo Sem136

' Reached after the NOM and MOVNOM scans. A match shows a warning and clears the summed total Ham,
' and the check then continues with the MOVTOS lookup.
Sem131:
        If ExisteNom = 1 Then
            ExisteNom = 0
            HamStr = Str(Ham)
            Ham = 0
            MsgBox("Esta fecha de nomina ya existe")
            HamStr = ""
        End If
        ' The key is padded again because Clave may have been changed by the earlier stages.
        ClaveBus = Strings.Left(Clave & Space(4), 4)
        GoTo BuscaMov

' NoDep = 1 means MOVTOS has no record for the employee, so capture continues. A found record ends
' the capture with a message, and no second movement is written.
Sem132:
        If NoDep = 1 Then
            NoDep = 0
        Else
            MsgBox("El Empleado ya se capturo.")
            GoTo Termina
        End If
        GoTo BuscaEmp2

' A missing employee clears Clave and skips to Salida. Otherwise the department is chosen by the
' same CorNo rule as the first pass.
Sem133:
        If Clavee = 1 Then
            Clavee = 0
            MsgBox("Esta clave no existe.")
            Clave = ""
            GoTo Salida
        End If
        If CorNo = "" Or CorNo = "  " Or CorNo = "00" Then
            ClaveBus = CveDepto
            GoTo BuscaDep2
        End If
        ClaveBus = CorNo
        GoTo BuscaDep2

' A missing department shows a message and moves to Salida without the amount calculation.
Sem134:
        If NoDep = 1 Then
            NoDep = 0
            MsgBox("Esta clave no existe.")
            GoTo Salida
        End If
        ' MC1 is set to con here, so for con 1-7 the factor (7/con)×MC1 is exactly 7. For example,
        ' con 6 gives 7/6×6 = 7.
        MC1 = con
        Rang = VarHr * MC1 * 60
        MinT = VarMin * MC1
        MinT = Rang + MinT
        Rang = Int(MinT / 60)
        MinT = Int(MinT - Rang * 60 + 0.5)
        If MinT = 60 Then
            MinT = 0
            RangAux = Rang + 1
            Rang = RangAux
        End If
        Hstr = Str(Rang)
        Hstr = Strings.Right(Hstr, Len(Hstr) - 1)
        Mintr = Str(MinT)
        Mintr = Strings.Right(Mintr, Len(Mintr) - 1)
        Lhshe = Hstr
        Lmine = Mintr
        ' Fixed amounts are filled in when the descriptors start with the listed prefixes. Later
        ' routing lines can replace them.
        If Strings.Left(DespenD, 6) = "PREM.A" Then D1 = Str(20)
        If Strings.Left(PreasD, 6) = "AYUD.T" Then D2 = Str(40)
        If Strings.Left(AyuDesp, 6) = "AYUD.T" Then D3 = Str(40)
        If Diaactu = 0 Then
            SF = 0
        Else
            If con >= 1 And con <= 7 Then
                SF = Int(DiaS * (7 / con) * MC1 * Diaactu + 0.5) / 100
            Else
                GoTo Sem141
            End If
            LimSF = Int(NumMin * 1.3 * (7 / con) * MC1 + 0.5) / 100
            If NumFal = 0 Or NumFal = 3 Or NumFal = 2 Then GoTo Sem142
            If SF > LimSF Then SF = LimSF
            GoTo Sem142

Sem141:
            If con = 10 Then
                SF = Int(DiaS * (10 / con) * MC1 * Diaactu + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                SF = Int(DiaS * (15 / con) * MC1 * Diaactu + 0.5) / 100
            End If
        End If

Sem142:
        If Diari = 0 Then
            PE = 0
        Else
            If con >= 1 And con <= 7 Then
                PE = Int(DiaS * (7 / con) * MC1 * Diari + 0.5) / 100
            Else
                GoTo Sem143
            End If
            LimPE = Int(NumMin * 1.3 * (7 / con) * MC1 + 0.5) / 100
            If Faltas1 = 0 Or Faltas1 = 3 Or Faltas1 = 2 Then GoTo Sem144
            If PE > LimPE Then PE = LimPE
            GoTo Sem144

Sem143:
            If con = 10 Then
                PE = Int(DiaS * (10 / con) * MC1 * Diari + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                PE = Int(DiaS * (15 / con) * MC1 * Diari + 0.5) / 100
            End If
        End If

Sem144:
        If CveGenPre <> 0 Then
            If VarSUA = 0 Then
                F3 = DiaS
            Else
                F3 = SalInt
            End If
            If con >= 1 And con <= 7 Then
                PreAsis = Int(F3 * (7 / con) * MC1 * VarPreA + 0.5) / 100
            ElseIf con = 10 Then
                PreAsis = Int(F3 * (10 / con) * MC1 * VarPreA + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                PreAsis = Int(F3 * (15 / con) * MC1 * VarPreA + 0.5) / 100
            End If
            If con >= 1 And con <= 7 Then
                PrePunt = Int(F3 * (7 / con) * MC1 * VarPreP + 0.5) / 100
            ElseIf con = 10 Then
                PrePunt = Int(F3 * (10 / con) * MC1 * VarPreP + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                PrePunt = Int(F3 * (15 / con) * MC1 * VarPreP + 0.5) / 100
            End If
            If con >= 1 And con <= 7 Then
                AyuTrans = Int(F3 * (7 / con) * MC1 * VarTransp + 0.5) / 100
            ElseIf con = 10 Then
                AyuTrans = Int(F3 * (10 / con) * MC1 * VarTransp + 0.5) / 100
            ElseIf con = 13 Or con = 15 Then
                AyuTrans = Int(F3 * (15 / con) * MC1 * VarTransp + 0.5) / 100
            End If
            If Strings.Left(DespenD, 6) = "PRE.AS" Then D1 = Str(PreAsis)
            If Strings.Left(DespenD, 6) = "DESPE." Then D1 = Str(PreAsis)
            If con >= 1 And con <= 7 Then
                MC = CStr(7)
                DE1 = con
                CT = 1
            End If
            If con = 10 Then
                MC = CStr(10)
                DE1 = con
                CT = 1
            End If
            If con = 13 Or con = 15 Then
                MC = CStr(15)
                DE1 = con
                CT = 2
            End If
            ' VarSem overrides the CT chosen from con just above. The E11 block below sets CT
            ' again from con, and the same VarSem rules run once more afterwards.
            If VarSem = 0 Then CT = 1
            If VarSem = 1 Or VarSem = 2 Or VarSem = 4 Or VarSem = 5 Then CT = 2
            If VarSem = 3 Then CT = 4
            If Val(Mid(LinOut, 235, 8)) = 1 Then
                PAY = Int(DiaS * MC1 * (CDbl(MC) / DE1) * 100 * 0.1 + 0.5) / 100
                D4 = Str(PAY)
            End If
            If Strings.Left(PreasD, 6) = "PRE.PU" Then D2 = Str(PrePunt)
            If Strings.Left(AyutrD, 6) = "AYU.TR" Then D3 = Str(AyuTrans)
            BaseCalc = NumMin
            F10 = 0
            If con >= 1 And con <= 7 Then
                E11 = Int(BaseCalc * (7 / con) * MC1 * 0.4 + 0.5) / 100
                CT = 1
            Else
                If con = 10 Then
                    E11 = Int(BaseCalc * (10 / con) * MC1 * 0.4 + 0.5) / 100
                    CT = 1
                Else
                    If con = 13 Or con = 15 Then
                        E11 = Int(BaseCalc * (15 / con) * MC1 * 0.4 + 0.5) / 100
                        CT = 2
                    End If
                End If
            End If
            If Strings.Left(PreapD, 6) = "DESPE." Then D5 = Str(E11)
        End If
        ' Unlike the first pass, this check sits outside the GENPRE block. With GENPRE 0, E11
        ' holds whatever value it had from before.
        If Strings.Left(AyutrD, 6) = "DESPE." Then D3 = Str(E11)
        If VarSem = 0 Then CT = 1
        If VarSem = 1 Or VarSem = 2 Or VarSem = 4 Or VarSem = 5 Then CT = 2
        If VarSem = 3 Then CT = 4
        ' When the employee's column 277 is 1 or more, BonoAyu is a quarter of the daily wage
        ' times CT. For example, DiaS 200 and CT 2 give 50.00 × 2 = 100.00.
        If Val(SemP) >= 1 Then BonoAyu = Int(DiaS * 0.25 * 100 + 0.5) / 100 * CT
        If Val(SemP) = 0 Then BonoAyu = 0
        D10 = Str(BonoAyu)
        D6 = Str(SF)
        D7 = Str(PE)
        ' Prientrada (employee columns 312-319) replaces D5 when positive, unless the descriptor
        ' is exactly "DESPENSA." and SegRet is positive.
        If PreapD = "DESPENSA." And SegRet > 0 Then Prientrada = 0
        If Prientrada > 0 Then D5 = CStr(Prientrada)
        ' The withholding fields take precedence over every earlier D1-D3 assignment.
        If RetFondoViv > 0 Then D1 = CStr(RetFondoViv)
        If RetVivAnti > 0 Then D2 = CStr(RetVivAnti)
        If RetFVI > 0 Then D3 = CStr(RetFVI)
        GoTo Salida

' Halving search of MOVTOS by employee key. It reads into LinOut, which BuscaEmp2 overwrites with
' the master record before any amount is computed.
BuscaMov:
        Punt = LOF(2) / 600
        Salto = CStr(Punt)
        Do
            If Punt < 1 Then Punt = 1
            If Punt > LOF(2) / 600 Then
                NoDep = 1
                GoTo Sem132
            End If
            FileGet(2, LinOut, Punt, True)
            If Salto < 0.01 Then
                NoDep = 1
                GoTo Sem132
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinOut, 1, 4)
            MCs = Mid(LinOut, 1, 4)
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' The position of the matching movement record is kept in Reclc.
        Reclc = Punt
        GoTo Sem132

' Department search for the capture pass. On a match it also fills ConStr, ConTxt and NomDepto,
' and Sem162 later turns ConTxt back into MC1.
BuscaDep2:
        Punt = LOF(3) / 150
        Salto = CStr(Punt)
        Do
            If Punt < 1 Then Punt = 1
            If Punt > LOF(3) / 150 Then
                NoDep = 1
                GoTo Sem134
            End If
            FileGet(3, LinDep, Punt, True)
            If Salto < 0.01 Then
                NoDep = 1
                GoTo Sem134
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinDep, 4, 2)
            MCs = Mid(LinDep, 4, 2)
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        NomDep = Mid(LinDep, 12, 15)
        con = Val(Mid(LinDep, 132, 2))
        ConStr = Str(con)
        ConTxt = CStr(con)
        NomDepto = NomDep
        CveReg = ClaveBus
        GoTo Sem134

' Employee search for the capture pass. After a match it loads the name, the wage fields and the
' bonus fields that the Sem134 formulas and the output record use.
BuscaEmp2:
        Punt = LOF(4) / 600
        Salto = CStr(Punt)
        Do
            If Punt < 1 Then Punt = 1
            If Punt > LOF(4) / 600 Then
                Clavee = 1
                GoTo Sem133
            End If
            FileGet(4, LinOut, Punt, True)
            If Salto < 0.01 Then
                Clavee = 1
                GoTo Sem133
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinOut, 1, 4)
            MCs = Mid(LinOut, 1, 4)
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' The name is built from columns 6-27 and 127-141, with every "$" replaced by a space.
        NombreE = Mid(LinOut, 6, 22) & Mid(LinOut, 127, 15)
        For L1 = 1 To Len(NombreE)
            If Mid(NombreE, L1, 1) = "$" Then Mid(NombreE, L1, 1) = " "
        Next
        NomP = NombreE
        TraCan = Mid(LinOut, 49, 12)
        CveInf = Mid(LinOut, 61, 12)
        DiaS = Val(Mid(LinOut, 49, 12))
        SalInt = Val(Mid(LinOut, 61, 12))
        Ingreso = Mid(LinOut, 73, 6)
        Diaactu = Val(Mid(LinOut, 181, 6))
        Diari = Val(Mid(LinOut, 408, 6))
        CveDepto = Mid(LinOut, 142, 2)
        CveReg = CveDepto
        tipo2 = Mid(LinOut, 5, 1)
        SemP = Mid(LinOut, 277, 1)
        Codigo1 = Mid(LinOut, 142, 2)
        VarHr = Val(Mid(LinOut, 157, 2))
        VarMin = Val(Mid(LinOut, 159, 2))
        ' The hours use con from the department found in the first pass, because BuscaDep2 has not
        ' run yet at this point.
        Rang = VarHr * con * 60
        MinT = VarMin * con
        MinT = Rang + MinT
        Rang = Int(MinT / 60)
        MinT = Int(MinT - Rang * 60 + 0.5)
        Exte3 = Val(Mid(LinOut, 203, 8))
        SalDiaF = Val(Mid(LinOut, 149, 8))
        PrimaV = Val(Mid(LinOut, 219, 8))
        Sem = Mid(LinOut, 276, 1)
        PAY = Val(Mid(LinOut, 235, 8))
        bonotrac = Val(Mid(LinOut, 251, 8))
        BonoRegio = Val(Mid(LinOut, 267, 8))
        Prientrada = Val(Mid(LinOut, 312, 8))
        RetFondoViv = Val(Mid(LinOut, 352, 8))
        RetVivAnti = Val(Mid(LinOut, 360, 8))
        RetFVI = Val(Mid(LinOut, 368, 8))
        IPas = Val(Mid(LinOut, 320, 8))
        IPPu = Val(Mid(LinOut, 328, 8))
        IAyu = Val(Mid(LinOut, 336, 8))
        CuAyuT = Val(Mid(LinOut, 320, 8))
        ' BonoRegio falls back to the daily wage when it is zero or column 276 is "1". It then
        ' gains 10% of the wage for each of PREASI and PREPUN that equals 1 while GENPRE is 1. For
        ' example, 200 becomes 240, and PDP becomes " 40".
        If BonoRegio = 0 Or Sem = "1" Then BonoRegio = DiaS
        If PreAsi = 1 And GenP = 1 Then BonoRegio += Int(DiaS * 0.1 * 100 + 0.5) / 100
        If PrePun = 1 And GenP = 1 Then BonoRegio += Int(DiaS * 0.1 * 100 + 0.5) / 100
        PDP = Str(BonoRegio - DiaS)
        ConTxt = CStr(con)
        Lhshe = CStr(Rang)
        Lmine = CStr(MinT)
        RegStr = Str(BonoRegio)
        ' Each amount is limited by its companion column: it becomes the smaller of the two, or 0
        ' when the companion is zero or negative. For example, 50 with a companion of 30 gives 30.
        If Val(Mid(LinOut, 187, 8)) < Exte3 Then Exte3 = Val(Mid(LinOut, 187, 8))
        If Val(Mid(LinOut, 195, 8)) < SalDiaF Then SalDiaF = Val(Mid(LinOut, 195, 8))
        If Val(Mid(LinOut, 211, 8)) < PrimaV Then PrimaV = Val(Mid(LinOut, 211, 8))
        If Val(Mid(LinOut, 243, 8)) < bonotrac Then bonotrac = Val(Mid(LinOut, 243, 8))
        If Val(Mid(LinOut, 187, 8)) <= 0 Then Exte3 = 0
        If Val(Mid(LinOut, 195, 8)) <= 0 Then SalDiaF = 0
        If Val(Mid(LinOut, 211, 8)) <= 0 Then PrimaV = 0
        If Val(Mid(LinOut, 243, 8)) <= 0 Then bonotrac = 0
        Actu2 = Str(Exte3)
        AyudantM = Str(SalDiaF)
        Ayu3 = Str(PrimaV)
        D4 = Str(PAY)
        Ayu4 = Str(bonotrac)
        ' tipo3 comes from the last NOM or MOVNOM record read by the scans, not from the employee
        ' record.
        tipo3 = Mid(REG2, 277, 1)
        Actu6 = Str(IPas)
        Actu5 = Str(IPPu)
        Actu4 = Str(IAyu)
        GoTo Sem133

' Searches the NOM file for Relca using halving steps held as fractions in F5/F7, probing at
' Int(Punt). An empty file skips straight to the MOVNOM check.
Sem125:
        PuntPres = LOF(6) / 600
        Punt = LOF(6) / 600
        G = Int(Punt)
        F9 = Punt - G + 1
        F7 = PuntPres
        F5 = Punt
        If LOF(6) / 600 = 0 Then GoTo Sem130
        Do
            If PuntPres < 1 Then PuntPres = 1
            If PuntPres > LOF(6) / 600 Then PuntPres = LOF(6) / 600
            FileGet(6, Reg1, PuntPres, True)
            If F5 < 0.01 Then GoTo Sem130
            REG2 = Reg1
            F7 = F7 / 2
            F5 = F5 / 2
            ' The record key is columns 1-4 plus columns 6-11 as a zero-padded, regrouped number.
            ' For example, "010324" → 10324 → "010324" → "240301".
            qe = Val(Mid(REG2, 6, 6))
            v1 = Str(qe)
            v1 = Strings.Right(v1, Len(v1) - 1)
            v1 = Strings.Right("000000" & v1, 6)
            v1 = Strings.Right(v1, 2) & Mid(v1, 3, 2) & Strings.Left(v1, 2)
            Llavemov = Mid(REG2, 1, 4) & v1
            ' Only Punt decides the next probe, because PuntPres is reset to Int(Punt) after each
            ' step.
            If Llavemov > Relca Then
                PuntPres = PuntPres - F7
                Punt = Punt - F5
                PuntPres = Int(Punt)
                G = Int(Punt)
                F9 = Punt - G + 1
            ElseIf Llavemov < Relca Then
                PuntPres = PuntPres + F7
                Punt = Punt + F5
                PuntPres = Int(Punt)
                G = Int(Punt)
                F9 = Punt - G + 1
            Else
                Exit Do
            End If
        Loop
        ' The search can land on any of several records sharing the key, so the scan restarts five
        ' records earlier. Matches more than five places before the hit are not visited.
        PuntPres = PuntPres - 5
        If PuntPres <= 0 Then PuntPres = 1
        Do
            If PuntPres > LOF(6) / 600 Then
                ExisteNom = 1
                GoTo Sem130
            End If
            FileGet(6, Reg1, PuntPres, True)
            REG2 = Reg1
            qe = Val(Mid(REG2, 6, 6))
            v1 = Str(qe)
            v1 = Strings.Right(v1, Len(v1) - 1)
            v1 = Strings.Right("000000" & v1, 6)
            v1 = Strings.Right(v1, 2) & Mid(v1, 3, 2) & Strings.Left(v1, 2)
            Llavemov = Mid(REG2, 1, 4) & v1
            Negli = Val(Mid(REG2, 12, 6))
            Neg1 = Str(Negli)
            Neg1 = Strings.Right(Neg1, Len(Neg1) - 1)
            Neg1 = Strings.Right("000000" & Neg1, 6)
            Neg1 = Strings.Right(Neg1, 2) & Mid(Neg1, 3, 2) & Strings.Left(Neg1, 2)
            ' The scan ends at the first record whose key and regrouped columns 12-17 sort past
            ' the target. ExisteNom = 1 is set on both exits, so it marks that the key search
            ' found a match.
            If (Llavemov & Neg1) > (Relca & LinFAct2) Then
                ExisteNom = 1
                GoTo Sem130
            End If
            If (Llavemov & Neg1) = (Relca & LinFAct2) Then
                ' Ham sums columns 18-25 of each record matching both the employee/NumNom key and
                ' the regrouped NumReg.
                Ham += Val(Mid(REG2, 18, 8))
            End If
            PuntPres = PuntPres + 1
        Loop

' Same search and forward scan over MOVNOM (file 1). It adds to the same Ham total and then goes
' on to Sem131.
Sem136:
        PuntPres = LOF(1) / 600
        Punt = LOF(1) / 600
        G = Int(Punt)
        F9 = Punt - G + 1
        F7 = PuntPres
        F5 = Punt
        If LOF(1) / 600 = 0 Then GoTo Sem131
        Do
            If PuntPres < 1 Then PuntPres = 1
            If PuntPres > LOF(1) / 600 Then PuntPres = LOF(1) / 600
            FileGet(1, Reg1, PuntPres, True)
            If F5 < 0.01 Then GoTo Sem131
            REG2 = Reg1
            F7 = F7 / 2
            F5 = F5 / 2
            qe = Val(Mid(REG2, 6, 6))
            v1 = Str(qe)
            v1 = Strings.Right(v1, Len(v1) - 1)
            v1 = Strings.Right("000000" & v1, 6)
            v1 = Strings.Right(v1, 2) & Mid(v1, 3, 2) & Strings.Left(v1, 2)
            Llavemov = Mid(REG2, 1, 4) & v1
            If Llavemov > Relca Then
                PuntPres = PuntPres - F7
                Punt = Punt - F5
                PuntPres = Int(Punt)
                G = Int(Punt)
                F9 = Punt - G + 1
            ElseIf Llavemov < Relca Then
                PuntPres = PuntPres + F7
                Punt = Punt + F5
                PuntPres = Int(Punt)
                G = Int(Punt)
                F9 = Punt - G + 1
            Else
                Exit Do
            End If
        Loop
        PuntPres = PuntPres - 5
        If PuntPres <= 0 Then PuntPres = 1
        Do
            If PuntPres > LOF(1) / 600 Then
                ExisteNom = 1
                GoTo Sem131
            End If
            FileGet(1, Reg1, PuntPres, True)
            REG2 = Reg1
            qe = Val(Mid(REG2, 6, 6))
            v1 = Str(qe)
            v1 = Strings.Right(v1, Len(v1) - 1)
            v1 = Strings.Right("000000" & v1, 6)
            v1 = Strings.Right(v1, 2) & Mid(v1, 3, 2) & Strings.Left(v1, 2)
            Llavemov = Mid(REG2, 1, 4) & v1
            Negli = Val(Mid(REG2, 12, 6))
            Neg1 = Str(Negli)
            Neg1 = Strings.Right(Neg1, Len(Neg1) - 1)
            Neg1 = Strings.Right("000000" & Neg1, 6)
            Neg1 = Strings.Right(Neg1, 2) & Mid(Neg1, 3, 2) & Strings.Left(Neg1, 2)
            If (Llavemov & Neg1) > (Relca & LinFAct2) Then
                ExisteNom = 1
                GoTo Sem131
            End If
            If (Llavemov & Neg1) = (Relca & LinFAct2) Then
                Ham += Val(Mid(REG2, 18, 8))
            End If
            PuntPres = PuntPres + 1
        Loop

' Final stage: close everything, reload settings, find the employee again, and write the movement
' record.
Salida:
        FileClose()
        List1.Items.Clear()
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCs)
        FileClose(1)
        FileOpen(1, La400.Text & "SEMANA" & MCs & ".TXT", OpenMode.Input)
        Input(1, VarSem)
        FileClose(1)
        ' smana maps VarSem to the period code stored near the end of the record: 0→"1", 1/4→"2",
        ' 2/5→"3", 3→"4". Any other value leaves smana unchanged.
        If VarSem = 0 Then smana = "1"
        If VarSem = 1 Then smana = "2"
        If VarSem = 2 Then smana = "3"
        If VarSem = 3 Then smana = "4"
        If VarSem = 4 Then smana = "2"
        If VarSem = 5 Then smana = "3"
        FileOpen(1, La400.Text & "FEDIA" & MCs & ".TXT", OpenMode.Input)
        Input(1, FeDi)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FeDi, 2) & ".TXT", OpenMode.Input)
        Input(1, NumMin)
        FileClose(1)
        RegEmp = New String(" "c, 600)
        RegSal = New String(" "c, 600)
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        Input(1, xcad20)
        FileClose(1)
        NumNom = Mid(xcad20, 1, 6)
        NumReg = Mid(xcad20, 7, 6)
        NumDep = Mid(xcad20, 13, 2)
        CorNo = Mid(xcad20, 15, 2)
        Semn = Mid(xcad20, 17, 2)
        Cia = Strings.Right(xcad20, 8)
        ' VACA.TXT supplies two values. vakey = 1 keeps the vacation wage equal to the base, and
        ' any other value multiplies it by 7/6.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, segvacas)
        Input(1, vakey)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, xclave3)
        FileClose(1)
        FileOpen(3, La400.Text & "MSTDEP" & MCs & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        clavenoma = "MSTNOM" & MCs & ".TXT"
        FileOpen(4, La400.Text & clavenoma, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        PuntMov = 1
        FileOpen(2, La400.Text & "MOVTOS" & MCs & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' PuntNuevo is one past the last MOVTOS record, so the single FilePut at the end appends a
        ' record.
        PuntNuevo = LOF(2) / 600 + 1
        xclave3 = Strings.Left(xclave3 & Space(4), 4)
        ClaveBus = xclave3
        GoTo BuscaEmp3

Sem150:
        ' Starts at the record where BuscaEmp3 stopped and steps forward through Siguien1
        ' until columns 1-4 equal xclave3; past the last record nothing is written.
        PuntMov = Punt

' Walks MSTNOM forward from PuntMov. Past the last record it goes to Termina without writing.
Sem151:
        If PuntMov > LOF(4) / 600 Then GoTo Termina
        FileGet(4, RegEmp, PuntMov, True)
        If Mid(RegEmp, 1, 4) <> xclave3 Then GoTo Siguien1
        ' The employee's department code (columns 142-143) becomes the department search key and
        ' is also listed in List1.
        ClaveBus = Mid(RegEmp, 142, 2)
        clave3 = ClaveBus
        List1.Items.Add(clave3)
        GoTo BuscaDep3

Sem152:
        ' The record position as four zero-padded digits, e.g. 7 gives "0007".
        NumReng = Str(PuntMov)
        NumReng = Strings.Right(NumReng, Len(NumReng) - 1)
        NumReng = Strings.Right("0000" & NumReng, 4)
        Anios = Val(AniosTxt)
        Anios1 = Anios
        ' Paso records which vacation block Sem160 returns to after the seniority calculation: 1
        ' for Sem153 when Anios is nonzero, 2 for Sem155 otherwise.
        If Anios = 0 Then GoTo Sem154
        Paso = 1
        GoTo Sem157

Sem153:
        ' Vacation pay is days × BaseCalc and days × SalVacInt, each rounded to cents. For
        ' example, 6 days at 100 with vakey ≠ 1 give 600.00 and 700.00, so DifVac = 100.00.
        DiasVac = Anios1
        DiasVac1 = DiasVac
        ImpVac = Int(DiasVac1 * BaseCalc * 100 + 0.5) / 100
        ImpVacInt = Int(DiasVac1 * SalVacInt * 100 + 0.5) / 100
        DifVac = ImpVacInt - ImpVac
        GoTo Sem156

Sem154:
        Paso = 2
        GoTo Sem157

Sem155:
        DiasVac = Anios
        DiasVac1 = DiasVac
        ImpVac = Int(DiasVac1 * BaseCalc * 100 + 0.5) / 100
        ImpVacInt = Int(DiasVac1 * SalVacInt * 100 + 0.5) / 100
        DifVac = ImpVacInt - ImpVac

Sem156:
        ' NUMEROS takes the amount in FL and the width in Largo, and the text read back from AA1
        ' is kept.
        FL = ImpVacInt
        Largo = 12
        NUMEROS(AA1, FL, Largo)
        FmtVacInt = AA1
        FL = DifVac
        Largo = 12
        NUMEROS(AA1, FL, Largo)
        FmtDifVac = AA1
        ' Proportional daily shares over a 365-day year, for example BaseCalc 100 × 15 / 365 ≈
        ' 4.11.
        PropVac = BaseCalc * Anios / 365
        PropPrima = BaseCalc * Anios * 0.25 / 365
        PropAgui = BaseCalc * 15 / 365
        BaseVac = ImpVac
        BaseAnt = SalAnt
        ' Each prima is 25% of its base, rounded to cents. For example, ImpVac 600 gives 150.00.
        PrimaVac = BaseVac * 0.25
        PrimaVac = Int(PrimaVac * 100 + 0.5) / 100
        PrimaAnt = BaseAnt * 0.25
        PrimaAnt = Int(PrimaAnt * 100 + 0.5) / 100
        FL = PrimaVac
        Largo = 12
        NUMEROS(AA1, FL, Largo)
        FmtPrimaVac = AA1
        GoTo Sem162

Listo:
        GoTo Sem161

Sem157:
        ' Combo1 set to "N" uses BonoRegio from BuscaEmp3 as the base. Any other choice uses the
        ' text in employee columns 344-351.
        If Combo1.Text = "N" Then
            BaseCalc = Val(RegStr)
        Else
            BaseCalc = Val(Tsemana)
        End If
        ' The vakey choice here is what makes DifVac nonzero in the vacation blocks.
        If vakey = 1 Then
            SalVacInt = BaseCalc
        Else
            SalVacInt = BaseCalc * 7 / 6
        End If
        If NumReg = "" Then NumReg = NumRegAnt
        List1.Items.Add(CStr(BaseCalc))
        FecIng = Ingreso
        FecFin = NumReg
        ' A two-digit year above "25" becomes 19xx, and anything else becomes 20xx. For example,
        ' "150398" becomes "15031998" and "010320" becomes "01032020".
        If Not (Strings.Right(FecIng, 2) > "25") Then
            Siglo = "20"
        Else
            Siglo = "19"
        End If
        FecIng = Strings.Left(FecIng, 4) & Siglo & Strings.Right(FecIng, 2)
        If Not (Strings.Right(FecFin, 2) > "25") Then
            Siglo = "20"
        Else
            Siglo = "19"
        End If
        FecFin = Strings.Left(FecFin, 4) & Siglo & Strings.Right(FecFin, 2)
        AnioIng = Val(Strings.Right(FecIng, 4))
        AnioFin = Val(Strings.Right(FecFin, 4))
        ' AniosDif counts the whole calendar years between the two dates. When it is negative, the
        ' day-of-year totals are not computed.
        AniosDif = AnioFin - AnioIng - 1
        If Not (AniosDif >= 0) Then GoTo Sem158
        Mes = Val(Mid(FecIng, 3, 2))
        ' DiaIni and DiaFin turn a day and a month into a position within the year from the
        ' DiaAcum and DiasMes values read back after each DIAMES call. DiasPrimer counts the days
        ' left in the first year, and DiasUltimo the days elapsed in the last year.
        DIAMES(Mes, DiaAcum, DiasMes)
        DiaIni = DiaAcum - (DiasMes - Val(Strings.Left(FecIng, 2)))
        Mes = 12
        DIAMES(Mes, DiaAcum, DiasMes)
        DiaFin = DiaAcum - (DiasMes - 31)
        DiasPrimer = DiaFin - DiaIni + 1
        Mes = 1
        DIAMES(Mes, DiaAcum, DiasMes)
        DiaIni = DiaAcum - (DiasMes - 1)
        Mes = Val(Mid(FecFin, 3, 2))
        DIAMES(Mes, DiaAcum, DiasMes)
        DiaFin = DiaAcum - (DiasMes - Val(Strings.Left(FecFin, 2)))
        DiasUltimo = DiaFin - DiaIni + 1
        DiasTot = Int(AniosDif * 365) + DiasPrimer + DiasUltimo

Sem158:
        ' Month and day are compared as "mmdd" strings. When the start date's month-day falls
        ' later in the year than the end date's, the total is whole years plus the partial first
        ' and last years.
        If (Mid(FecIng, 3, 2) & Mid(FecIng, 1, 2)) > (Mid(FecFin, 3, 2) & Mid(FecFin, 1, 2)) Then
            DiasTot = Int(AniosDif * 365) + DiasPrimer + DiasUltimo
        Else
            ' Otherwise the total is full years at 365.25 days, then Sem159 adds the days between
            ' the two month-days. For example, 01/03/2020 to 15/03/2023 gives Int(3 × 365.25) =
            ' 1095, plus 15, so 1110.
            DiasTot = Int((AniosDif + 1) * 365.25)
            GoTo Sem159
        End If
        DiasAnt = DiasTot
        AniosAnt = DiasAnt / 365
        DiasTxt = Str(DiasAnt)
        If DiasAnt > 0 Then Contador -= 1
        ' Totals over 365 days are replaced by DiasTope.
        If DiasAnt > 365 Then DiasAnt = DiasTope
        GoTo Sem160

Sem159:
        Mes = Val(Mid(FecIng, 3, 2))
        DIAMES(Mes, DiaAcum, DiasMes)
        DiaIni = DiaAcum - (DiasMes - Val(Strings.Left(FecIng, 2)))
        Mes = Val(Mid(FecFin, 3, 2))
        DIAMES(Mes, DiaAcum, DiasMes)
        DiaFin = DiaAcum - (DiasMes - Val(Strings.Left(FecFin, 2)))
        ' The two dates are within the same cycle, so adding DiaFin − DiaIni + 1 counts both ends.
        ' Dates in the same month differ only by day, e.g. the 1st to the 15th adds 15.
        DiasAnt = DiasTot + (DiaFin - DiaIni + 1)
        DiasAnt2 = DiasAnt
        DiasTxt = Str(DiasAnt)
        AniosAnt = DiasAnt / 365
        If DiasAnt > 0 Then Contador -= 1
        If DiasAnt > 365 Then DiasAnt = DiasTope

Sem160:
        ' Returns to the vacation block chosen by Paso in Sem152.
        If Paso = 1 Then GoTo Sem153
        If Paso = 2 Then GoTo Sem155

Sem161:
        GoTo Termina

' Department search for the final record. On a match it also keeps a 30-character department name.
BuscaDep3:
        Punt = LOF(3) / 150
        Salto = CStr(Punt)
        Do
            If Punt < 1 Then Punt = 1
            If Punt > LOF(3) / 150 Then
                NoDep = 1
                GoTo Sem152
            End If
            FileGet(3, LinDep, Punt, True)
            If Salto < 0.01 Then
                NoDep = 1
                GoTo Sem152
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinDep, 4, 2)
            MCs = Mid(LinDep, 4, 2)
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        NomDep = Mid(LinDep, 12, 15)
        con = Val(Mid(LinDep, 132, 2))
        ConStr = Str(con)
        CveReg = ClaveBus
        NomDepto = Mid(LinDep, 12, 30)
        GoTo Sem152

' Employee search for the final record. If the key is missing, Sem150 starts walking from wherever
' the search stopped.
BuscaEmp3:
        Punt = LOF(4) / 600
        Salto = CStr(Punt)
        Do
            If Punt < 1 Then Punt = 1
            If Punt > LOF(4) / 600 Then
                Clavee = 1
                GoTo Sem150
            End If
            FileGet(4, LinOut, Punt, True)
            If Salto < 0.01 Then
                Clavee = 1
                GoTo Sem150
            End If
            Salto = CStr(Salto / 2)
            ClaveLei = Mid(LinOut, 1, 4)
            MCs = Mid(LinOut, 1, 4)
            If ClaveLei > ClaveBus Then
                Punt = Int(Punt - Salto + 0.5)
            ElseIf ClaveLei < ClaveBus Then
                Punt = Int(Punt + Salto + 0.5)
            Else
                Exit Do
            End If
        Loop
        NombreE = Mid(LinOut, 6, 22) & Mid(LinOut, 127, 15)
        For L1 = 1 To Len(NombreE)
            If Mid(NombreE, L1, 1) = "$" Then Mid(NombreE, L1, 1) = " "
        Next
        NomP = NombreE
        ' This pass reads narrower columns (53-60 and 65-72) than the capture pass, which read
        ' 49-60 and 61-72.
        TraCan = Mid(LinOut, 53, 8)
        CveInf = Mid(LinOut, 65, 8)
        DiaS = Val(Mid(LinOut, 49, 12))
        Tsemana = Mid(LinOut, 344, 8)
        Ingreso = Mid(LinOut, 73, 6)
        tipo2 = Mid(LinOut, 5, 1)
        Codigo1 = Mid(LinOut, 142, 2)
        VarHr = Val(Mid(LinOut, 157, 2))
        VarMin = Val(Mid(LinOut, 159, 2))
        Rang = VarHr * con * 60
        MinT = VarMin * con
        MinT = Rang + MinT
        Rang = Int(MinT / 60)
        MinT = Int(MinT - Rang * 60 + 0.5)
        Exte3 = Val(Mid(LinOut, 203, 8))
        SalDiaF = Val(Mid(LinOut, 149, 8))
        PrimaV = Val(Mid(LinOut, 219, 8))
        Sem = Mid(LinOut, 276, 1)
        PAY = Val(Mid(LinOut, 235, 8))
        bonotrac = Val(Mid(LinOut, 251, 8))
        BonoRegio = Val(Mid(LinOut, 267, 8))
        rb1 = Mid(LinOut, 157, 2)
        rb2 = Mid(LinOut, 159, 2)
        DR = rb1 & "." & rb2
        CveReg = Mid(LinOut, 142, 2)
        If BonoRegio = 0 Or Sem = "1" Then BonoRegio = DiaS
        If PreAsi = 1 And GenP = 1 Then BonoRegio += Int(DiaS * 0.1 * 100 + 0.5) / 100
        If PrePun = 1 And GenP = 1 Then BonoRegio += Int(DiaS * 0.1 * 100 + 0.5) / 100
        PDP = Str(BonoRegio - DiaS)
        RegStr = Str(BonoRegio)
        If Val(Mid(LinOut, 187, 8)) < Exte3 Then Exte3 = Val(Mid(LinOut, 187, 8))
        If Val(Mid(LinOut, 195, 8)) < SalDiaF Then SalDiaF = Val(Mid(LinOut, 195, 8))
        If Val(Mid(LinOut, 211, 8)) < PrimaV Then PrimaV = Val(Mid(LinOut, 211, 8))
        If Val(Mid(LinOut, 243, 8)) < bonotrac Then bonotrac = Val(Mid(LinOut, 243, 8))
        If Val(Mid(LinOut, 187, 8)) <= 0 Then Exte3 = 0
        If Val(Mid(LinOut, 195, 8)) <= 0 Then SalDiaF = 0
        If Val(Mid(LinOut, 211, 8)) <= 0 Then PrimaV = 0
        If Val(Mid(LinOut, 243, 8)) <= 0 Then bonotrac = 0
        FecIngreso = Mid(LinOut, 73, 6)
        FecBaja = Mid(LinOut, 117, 6)
        ' DiaS is replaced with the narrower column only after BonoRegio has used the wider value.
        ' Moving these lines changes BonoRegio.
        DiaS = Val(Mid(LinOut, 53, 8))
        SalInt = Val(Mid(LinOut, 65, 8))
        ' NumMin is stored ×100, so adding 0.5 and dividing gives the amount in cents, e.g. 17292
        ' gives 172.92.
        SalMin = Int(NumMin + 0.5) / 100
        Actu2 = Str(Exte3)
        AyudantM = Str(SalDiaF)
        Ayu3 = Str(PrimaV)
        D4 = Str(PAY)
        Ayu4 = Str(bonotrac)
        tipo3 = Mid(REG2, 277, 1)
        GoTo Sem150

' Collects the values for the record, converting the text holders with Val. This replaces
' ImpVacInt and PropPrima from the vacation block, and an empty holder gives 0.
Sem162:
        NumEmp = Strings.Left(Clave & Space(4), 4)
        Reloj = Val(Mid(LinOut, 194, 2))
        MC1 = Val(ConTxt)
        Ah5 = Val(Ah4)
        Ah3 = Val(Ah2)
        Ah1 = Val(Ah)
        ImpVacInt = Val(Ah6)
        PropPrima = Val(Ahp)
        Rang = Val(Lhshe)
        MinT = Val(Lmine)
        NumSem = Semn
        Actu8 = Val(Actu8Txt)
        Actu10 = Val(Actu10Txt)
        Actu14 = Val(Actu14Txt)
        Actu18 = Val(Actu18Txt)
        Actu22 = Val(Actu22Txt)
        Actu26 = Val(Actu26Txt)
        Actu30 = Val(Actu30Txt)
        Cmsvt = Val(CmsvtTxt)
        ' The vacation-difference field is filled only when Ah6 is positive.
        If Val(Ah6) <= 0 Then
            DifVac = 0
        Else
            DifVac = Val(Por2Txt)
        End If
        Por3 = Val(Por3Txt)
        BonoAyu = Val(D10)
        E11 = Val(D5)
        ValD1 = Val(D1)
        Seccion3 = Val(Sec3Txt)
        ValD2 = Val(D2)
        Seccion4 = Val(Sec4Txt)
        Seccion5 = Val(Mid(LinOut, 269, 12))
        IPas = Val(Actu6)
        ValD3 = Val(D3)
        IAyu = Val(Actu4)
        IPPu = Val(Actu5)
        PAY = Val(D4)
        bonotrac = Val(Ayu4)
        Snt = Val(SntTxt)
        Seccion6a = Val(Actu4)
        Ded1 = 0
        Ded2 = 0
        Ded3 = 0
        PrimaV = Val(Ayu3)
        E5 = Val(D6)
        E6 = 0
        E7 = Val(D7)
        Exte3 = Val(Actu2)
        SalDiaF = Val(AyudantM)
        E8 = Val(E8Txt)
        clave3 = CveReg
        NumEmp = xclave3
        FechaFin = NumReg
        FechaIni = NumNom
        ' For period codes "1" and "2" the food amount is CuAyuT (employee columns 320-327) per
        ' day. Other codes scale the days by 0.8667 first.
        If smana = "1" Or smana = "2" Then
            If Mid(xDespenR, 1, 12) = "Alimentacion" Then
                IPas = Int(CuAyuT * MC1 * 100 + 0.5) / 100
                GoTo Sem164
            End If
        End If
        If Mid(xDespenR, 1, 12) = "Alimentacion" Then
            ' For example, MC1 = 15 gives Int(13.0 + 0.5) = 13 days, so IPas = 13 × CuAyuT.
            DiasAli = Int(0.8666666666666667 * MC1 + 0.5)
            IPas = Int(DiasAli * CuAyuT * 100 + 0.5) / 100
        End If

Sem164:
        ' Each amount is formatted to the width in X1 (8 or 12) by NUMEROS1 or NUMEROS2 and read
        ' back from AA1. The widths set the column positions in the output record.
        FL = MC1
        X1 = 8
        NUMEROS1(AA1, FL, X1)
        FmtDias = AA1
        FL = Ah5
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtAh5 = AA1
        FL = Ah1
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtAh1 = AA1
        FL = 0
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtCero1 = AA1
        FL = Por3
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtPor3 = AA1
        FL = BonoAyu
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtBono = AA1
        FL = E11
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtE11 = AA1
        FL = 0
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtCero2 = AA1
        FL = SalDiaF
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtSalDiaF = AA1
        FL = Exte3
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtExte3 = AA1
        ' Reloj comes from employee columns 194-195 and is right-aligned in two characters, e.g. 7
        ' becomes " 7".
        FmtReloj = Str(Reloj)
        FmtReloj = Strings.Right(FmtReloj, Len(FmtReloj) - 1)
        FmtReloj = Strings.Right("  " & FmtReloj, 2)
        ' Hours and minutes are right-aligned in eight characters each, e.g. 51 becomes six spaces
        ' followed by "51".
        FmtHoras = Str(Rang)
        FmtHoras = Strings.Right(FmtHoras, Len(FmtHoras) - 1)
        FmtHoras = Strings.Right("        " & FmtHoras, 8)
        FmtMin = Str(MinT)
        FmtMin = Strings.Right(FmtMin, Len(FmtMin) - 1)
        FmtMin = Strings.Right("        " & FmtMin, 8)
        FmtHorasDob = Str(HorasDob)
        FmtHorasDob = Strings.Right(FmtHorasDob, Len(FmtHorasDob) - 1)
        FmtHorasDob = Strings.Right("        " & FmtHorasDob, 8)
        FL = ValD1
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtD1 = AA1
        FL = Seccion3
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtSec3 = AA1
        FL = ValD2
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtD2 = AA1
        FL = Seccion4
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtSec4 = AA1
        FL = Seccion5
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtSec5 = AA1
        FL = IPas
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtIPas = AA1
        FL = IPPu
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtIPPu = AA1
        FL = DiaS
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtSalario = AA1
        FL = SalInt
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtSalInt = AA1
        FL = SalMin
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtMinimo = AA1
        FL = OtraPerc1
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtOtra1 = AA1
        FL = OtraPerc2
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtOtra2 = AA1
        FL = Actu18
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtActu18 = AA1
        FL = PAY
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtPAY = AA1
        FL = bonotrac
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtBonoTrac = AA1
        FL = Snt
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtSnt = AA1
        FL = Seccion6a
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtSec6a = AA1
        FL = Ded1
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtDed1 = AA1
        FL = Ded2
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtDed2 = AA1
        FL = Ded3
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtDed3 = AA1
        FL = PrimaV
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtPrimaV = AA1
        FL = E5
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtE5 = AA1
        FL = E7
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtE7 = AA1
        FL = E6
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtE6 = AA1
        ' The formatted D3 value is kept in AyuDesp, which goes into the LinE part of the record.
        FL = ValD3
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        AyuDesp = AA1
        FL = IAyu
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtIAyu = AA1
        FL = 0
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtCero3 = AA1
        FL = Ah3
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtAh3 = AA1
        FL = Actu8
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtActu8 = AA1
        FL = Actu10
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtActu10 = AA1
        FL = Actu14
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtActu14 = AA1
        FL = Actu30
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtActu30 = AA1
        FL = Cmsvt
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtCmsvt = AA1
        FL = E8
        X1 = 8
        NUMEROS2(AA1, FL, X1)
        FmtE8 = AA1
        FL = Actu22
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtActu22 = AA1
        FL = Actu26
        X1 = 12
        NUMEROS2(AA1, FL, X1)
        FmtActu26 = AA1
        ' The record is assembled in order from the LinA-LinE pieces. Changing any format width
        ' shifts every later field in the 600-character layout.
        LinA = NumEmp & "0" & FechaIni & FechaFin & FmtDias & FmtAh5 & Relleno & "0" & FmtAh1 & FmtCero1 & FmtPor3
        LinB = FmtBono & FmtE11 & FmtCero2 & FmtSalDiaF & FmtActu8 & FmtActu10 & FmtActu14 & FmtExte3 & FmtActu22 & FmtActu26 & clave3 & "0" & FmtReloj & New String("0"c, 1)
        LinC = FmtHoras & FmtMin & FmtActu30 & FmtD1 & FmtSec3 & FmtD2 & FmtSec4
        LinD = FmtSec5 & FmtIPas & FmtIPPu & FmtSalario & FmtSalInt & FmtMinimo & FmtOtra1 & FmtOtra2 & FmtE7 & FmtBonoTrac & FmtPAY & FmtSnt & "    "
        LinE = FmtDed1 & FmtDed2 & FmtDed3 & FmtPrimaV & FmtE5 & FecIngreso & FecBaja & AyuDesp & FmtIAyu & FmtCmsvt & FmtCero3 & FmtHorasDob & FmtAh3 & NumSem
        ' The record ends with the period code, 99 spaces and a "$" marker.
        LinTot = LinA & LinB & LinC & LinD & LinE & FmtE8 & " " & smana & Space(99) & "$"
        ' LSet pads the line with spaces to 600 characters, or cuts it to that length.
        RegSal = LSet(LinTot, Len(RegSal))
        ' Writes the single new record at the append position found in Salida.
        FilePut(2, RegSal, CInt(PuntNuevo), True)
        GoTo Listo

' Moves to the next MSTNOM record while looking for the employee key.
Siguien1:
        PuntMov = PuntMov + 1
        GoTo Sem151

' Every open file number is closed before control passes to the COMMAND5 click handler with a new
' EventArgs.
Termina:
        FileClose()
        COMMAND5_Click(Command5, New System.EventArgs)
    End Sub

End Class
