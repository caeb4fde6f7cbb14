' Computes money amounts for the form from plain-text parameter files in the folder held in
' La400.Text and from values already shown in its labels and text boxes. A separate batch pass
' applies movement amounts to master records. RUTINA5 and RUTINA6 each repeat the same date-span
' logic with their own locals, then branch to a routine-specific result step. That step formats
' the result with NUMEROS into a text box and moves focus on. SALDOS walks every MOVNOM record and
' binary-searches the MSTNOM file of the same set by 4-character code, rewriting five amount
' fields in place. All three depend on MCIA.TXT in the current directory naming the active set.
Option Explicit On
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Derives a capped base and a span of days between the dates in Label17 and Text1, but puts
    ''' only I_sevi2 times 90, rounded to cents, into Text13. Control runs SEC1, then FIN10a16 or
    ''' straight on, then OKEY, then DOS.
    ''' </summary>
    Private Sub RUTINA5()
        Dim fecha1 As String, fecha2 As String, ANTIG As Double, dias1 As Double, dias2 As Double, cantd As Double, d As Double
        Dim anos As Double, anos2 As Double, x_dip As Double, cmovnom As String
        Dim vacasalen As Double, vacas As Double
        Dim x_d As String, x_campo As String, RESU As Double, RESU2 As Double, X_impo As String
        Dim Bas1 As Double, I_sevi2 As Double, I_sevi2m As Double, i_sevi1m As Double
        Dim BaseIU As Double, BasesIU As Double, I_clas2 As Double, I_clas2r As Double, DIAS As Double, dmes As Double, dmes4 As Double
        Dim Rmproy As Double, RMA As Double, d1 As Double, d2 As Double, fec As Double
        Dim dias1a9 As Double, Dias2a25 As Double, x_codigo As String, PLUS_DOM As Double, MESE As Double
        ' MCIA.TXT supplies the suffix that picks which FEDIA file to read. Its last two
        ' characters, in turn, pick the MIN1 file holding Rmproy.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cmovnom)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + cmovnom + ".TXT", OpenMode.Input)
        Input(1, x_codigo)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN1" + Microsoft.VisualBasic.Right(x_codigo, 2) + ".TXT", OpenMode.Input)
        Input(1, Rmproy) : RMA = Rmproy
        FileClose(1)
        ' VACA.TXT holds two values in order: the value passed to Vacaciones, then the flag that
        ' chooses the 7/6 factor at SEC1.
        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Input)
        Input(1, vacasalen)
        Input(1, vacas)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cmovnom)
        FileClose(1)
        ' x_dip from INDEM.TXT selects the source of the amounts: 2, 3 and 5 use Label15, while
        ' any other value uses Label16 when Combo1 shows "N" and Label25 otherwise.
        FileOpen(1, La400.Text + "INDEM.TXT", OpenMode.Input)
        Input(1, x_dip)
        FileClose(1)
        If x_dip = 2 Or x_dip = 3 Or x_dip = 5 Then
            BaseIU = I_clas2r
        Else
            If Combo1.Text = "N" Then
                I_clas2 = Val(Label16.Text)
            Else
                I_clas2 = Val(Label25.Text)
            End If
            BaseIU = I_clas2
        End If
        ' Caps the base at twice Rmproy; with Rmproy 500, a base of 1200 becomes 1000 and a base
        ' of 800 stays 800.
        If BaseIU > Rmproy * 2 Then
            BasesIU = Rmproy * 2
        Else
            BasesIU = BaseIU
        End If
        If x_dip = 2 Or x_dip = 3 Or x_dip = 5 Then
            I_sevi2 = Val(Label15.Text)
        Else
            If Combo1.Text = "N" Then
                I_clas2 = Val(Label16.Text)
            Else
                I_clas2 = Val(Label25.Text)
            End If
            I_sevi2 = I_clas2
        End If
        GoTo SEC1
DOS:
        ' Multiplies by 90 and rounds half up to cents by scaling by 100 before Int; 123.456 gives
        ' 1111104.0 + 0.5, truncated to 1111104, then 11111.04.
        I_sevi2m = Int(((I_sevi2 * 100) * 90) + 0.5) / 100
        i_sevi1m = Int(((Bas1 * 100) * 90) + 0.5) / 100
        RESU = I_sevi2m

        ' NUMEROS formats RESU into X_impo at width 11 before it is shown.
        NUMEROS(X_impo, RESU, 11)
        Text13.Text = X_impo
        Text15.Focus()
        Exit Sub
SEC1:
        If Combo1.Text = "N" Then
            I_clas2 = Val(Label16.Text)
        Else
            I_clas2 = Val(Label25.Text)
        End If
        ' With vacas equal to 1 the amount is taken as is; otherwise it is scaled by 7/6, so 600
        ' becomes 700.
        If vacas = 1 Then RESU2 = I_clas2 Else RESU2 = I_clas2 * 7 / 6
        fecha2 = Label17.Text
        fecha1 = Text1.Text
        ' Dates are six characters, day-month-year; a two-digit year above "25" is put in the
        ' 1900s, any other in the 2000s, giving DDMMYYYY so Right(…, 4) yields the full year.
        If Microsoft.VisualBasic.Right(fecha2, 2) > "25" Then x_d = "19" Else x_d = "20"
        fecha2 = Microsoft.VisualBasic.Left(fecha2, 4) & x_d & Microsoft.VisualBasic.Right(fecha2, 2)
        If Microsoft.VisualBasic.Right(fecha1, 2) > "25" Then x_d = "19" Else x_d = "20"
        fecha1 = Microsoft.VisualBasic.Left(fecha1, 4) & x_d & Microsoft.VisualBasic.Right(fecha1, 2)
        d1 = Val(Microsoft.VisualBasic.Right(fecha2, 4))
        d2 = Val(Microsoft.VisualBasic.Right(fecha1, 4))
        ' anos counts only the whole calendar years strictly between the two dates; start 2020 and
        ' end 2022 give 1, and dates in the same year give -1, which skips the block below.
        anos = d2 - d1 - 1
        If anos >= 0 Then
            fec = Val(Microsoft.VisualBasic.Mid(fecha2, 3, 2))
            DIASMES(fec, dmes, dmes4)
            ' The same dmes - (dmes4 - day) expression turns each date into a day number, so a
            ' difference plus 1 counts days inclusively. Here it yields the days from the start
            ' date through 31 December, and from 1 January through the end date.
            dias1 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha2, 2)))
            fec = 12
            DIASMES(fec, dmes, dmes4)
            dias2 = dmes - (dmes4 - 31)
            Dias2a25 = dias2 - dias1 + 1
            fec = 1
            DIASMES(fec, dmes, dmes4)
            dias1 = dmes - (dmes4 - 1)
            fec = Val(Microsoft.VisualBasic.Mid(fecha1, 3, 2))
            DIASMES(fec, dmes, dmes4)
            dias2 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha1, 2)))
            dias1a9 = dias2 - dias1 + 1
            ' Adds the whole middle years at 365.25 days each (Int(1 * 365.25) = 365) to the two
            ' partial-year counts.
            DIAS = (Int(anos * 365.25)) + Dias2a25 + dias1a9
        End If
        ' The MMDD strings are compared as text. When the start's month and day fall later in the
        ' year than the end's, the partial-year sum stands. Otherwise whole years are counted as
        ' anos + 1 and FIN10a16 adds the day gap. For example, start 10/03/2020 and end 15/06/2022
        ' give Int(2 * 365.25) = 730 plus the inclusive days from 10 March to 15 June.
        If (Microsoft.VisualBasic.Mid(fecha2, 3, 2) & Microsoft.VisualBasic.Mid(fecha2, 1, 2) > Microsoft.VisualBasic.Mid(fecha1, 3, 2) & Microsoft.VisualBasic.Mid(fecha1, 1, 2)) Then
            DIAS = (Int(anos * 365.25)) + Dias2a25 + dias1a9
        Else
            DIAS = Int((anos + 1) * 365.25)
            GoTo FIN10a16
        End If
        ANTIG = DIAS
        anos2 = ANTIG / 365
        x_campo = Str(ANTIG)
        ' Vacaciones sets cantd from the span in years and vacasalen; cantd is then reduced by one
        ' whenever the span is positive.
        Vacaciones(anos2, cantd, vacasalen, d)
        PLUS_DOM = Dias2a25 + dias1a9
        If ANTIG > 0 Then cantd = cantd - 1
        ' Past one year, ANTIG is replaced by only the partial-year days in PLUS_DOM, so later
        ' steps see that smaller figure.
        If ANTIG > 365 Then ANTIG = PLUS_DOM
        GoTo OKEY
FIN10a16:
        fec = Val(Microsoft.VisualBasic.Mid(fecha2, 3, 2))
        DIASMES(fec, dmes, dmes4)
        dias1 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha2, 2)))
        fec = Val(Microsoft.VisualBasic.Mid(fecha1, 3, 2))
        DIASMES(fec, dmes, dmes4)
        dias2 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha1, 2)))
        ' With both dates in one year (anos -1, so DIAS is Int(0) = 0), ANTIG is just the
        ' inclusive days between them.
        ANTIG = DIAS + (dias2 - dias1 + 1)
        MESE = ANTIG
        x_campo = Str(ANTIG)
        anos2 = ANTIG / 365
        Vacaciones(anos2, cantd, vacasalen, d)
        PLUS_DOM = dias2 - dias1 + 1
        If ANTIG > 0 Then cantd = cantd - 1
        If ANTIG > 365 Then ANTIG = PLUS_DOM
OKEY:
        GoTo DOS
    End Sub

    ''' <summary>
    ''' Shares RUTINA5's date logic, then at CALC combines a day-based part and a count-based part
    ''' into Cuot5 and shows it in Text17. Here the base comes from MIN4, and the cap applies to the
    ''' amount itself.
    ''' </summary>
    Private Sub RUTINA6()
        Dim fecha1 As String, fecha2 As String, ANTIG As Double, dias1 As Double, dias2 As Double, cantd As Double, d As Double
        Dim anos As Double, anos2 As Double, cmovnom As String, vacasalen As Double, vacas As Double, x_dip As Double
        Dim x_d As String, x_campo As String, X_Impo As String, RESU As Double, RESU2 As Double
        Dim I_sevi1 As Double, Bas1 As Double, BaseIU As Double, I_clas2 As Double, DIAS As Double, dmes As Double, dmes4 As Double
        Dim tasa As Double, FAMNUE As Double, ProPreav As Double, ProPreav2 As Double, ProPreavEMBA As Double, ProPreavEMBA2 As Double
        Dim Cuot5 As Double, CUOTEMBA As Double, PLUS_DOM As Double, MESE As Double, d1 As Double, d2 As Double, fec As Double
        Dim dias1a9 As Double, Dias2a25 As Double, x_codigo As String, tasaant As Double, TASAMIN As Double, TASAMINC As Double
        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Input)
        Input(1, vacasalen)
        Input(1, vacas)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cmovnom)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + cmovnom + ".TXT", OpenMode.Input)
        Input(1, x_codigo)
        FileClose(1)
        ' The MIN4 value is stored as a percentage-style figure and divided by 100; twice the
        ' result caps Bas1 below.
        FileOpen(1, La400.Text + "MIN4" + Microsoft.VisualBasic.Right(x_codigo, 2) + ".TXT", OpenMode.Input)
        Input(1, tasaant)
        TASAMIN = tasaant / 100
        TASAMINC = TASAMIN
        FileClose(1)
        FileOpen(1, La400.Text + "INDEM.TXT", OpenMode.Input)
        Input(1, x_dip)
        FileClose(1)
        If x_dip = 2 Or x_dip = 3 Or x_dip = 5 Then
            I_sevi1 = Val(Label15.Text)
        Else
            If Combo1.Text = "N" Then
                I_clas2 = Val(Label16.Text)
            Else
                I_clas2 = Val(Label25.Text)
            End If
            I_sevi1 = I_clas2
        End If
        If I_sevi1 > TASAMIN * 2 Then
            Bas1 = TASAMIN * 2
        Else
            Bas1 = I_sevi1
        End If
        GoTo SEC1
CALC:
        ' FAMNUE rounds the years to nearest for x_dip 0 or 2 and truncates for 4 or 5; other
        ' codes leave it at 0. It uses ANTIG after it may have been replaced by PLUS_DOM.
        If x_dip = 0 Or x_dip = 2 Then FAMNUE = Int(((ANTIG / 365) + 0.5))
        If x_dip = 4 Or x_dip = 5 Then FAMNUE = Int(ANTIG / 365)
        tasa = 0.03287671232876712
        ProPreav = Int(((tasa * ANTIG) * Bas1 * 100) + 0.5) / 100
        ' The count part pays 12 units of Bas1 for each of cantd plus FAMNUE; cantd 2, FAMNUE 3
        ' and Bas1 100 give 60 * 100 = 6000.00.
        ProPreav2 = Int((((cantd + FAMNUE) * 12) * Bas1 * 100) + 0.5) / 100
        ProPreavEMBA = Int(((tasa * ANTIG) * BaseIU * 100) + 0.5) / 100
        ProPreavEMBA2 = Int((((cantd + FAMNUE) * 12) * BaseIU * 100) + 0.5) / 100
        ' Only x_dip 1 or 3 add the day-based part ProPreav; every other code takes the count part
        ' alone.
        If x_dip = 1 Or x_dip = 3 Then Cuot5 = ProPreav + ProPreav2 Else Cuot5 = ProPreav2
        If x_dip = 1 Or x_dip = 3 Then CUOTEMBA = ProPreavEMBA + ProPreavEMBA2 Else CUOTEMBA = ProPreavEMBA2
        RESU = Cuot5

        NUMEROS(X_Impo, RESU, 11)
        Text17.Text = X_Impo
        Text19.Focus()
        Exit Sub
SEC1:
        If Combo1.Text = "N" Then
            I_clas2 = Val(Label16.Text)
        Else
            I_clas2 = Val(Label25.Text)
        End If
        If vacas = 1 Then RESU2 = I_clas2 Else RESU2 = I_clas2 * 7 / 6
        fecha2 = Label17.Text
        fecha1 = Text1.Text
        If Microsoft.VisualBasic.Right(fecha2, 2) > "25" Then x_d = "19" Else x_d = "20"
        fecha2 = Microsoft.VisualBasic.Left(fecha2, 4) & x_d & Microsoft.VisualBasic.Right(fecha2, 2)
        If Microsoft.VisualBasic.Right(fecha1, 2) > "25" Then x_d = "19" Else x_d = "20"
        fecha1 = Microsoft.VisualBasic.Left(fecha1, 4) & x_d & Microsoft.VisualBasic.Right(fecha1, 2)
        d1 = Val(Microsoft.VisualBasic.Right(fecha2, 4))
        d2 = Val(Microsoft.VisualBasic.Right(fecha1, 4))
        anos = d2 - d1 - 1
        If anos >= 0 Then
            fec = Val(Microsoft.VisualBasic.Mid(fecha2, 3, 2))
            DIASMES(fec, dmes, dmes4)
            dias1 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha2, 2)))
            fec = 12 : DIASMES(fec, dmes, dmes4)
            dias2 = dmes - (dmes4 - 31)
            Dias2a25 = dias2 - dias1 + 1
            fec = 1 : DIASMES(fec, dmes, dmes4)
            dias1 = dmes - (dmes4 - 1)
            fec = Val(Microsoft.VisualBasic.Mid(fecha1, 3, 2))
            DIASMES(fec, dmes, dmes4)
            dias2 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha1, 2)))
            dias1a9 = dias2 - dias1 + 1
            DIAS = (Int(anos * 365.25)) + Dias2a25 + dias1a9
        End If
        If (Microsoft.VisualBasic.Mid(fecha2, 3, 2) & Microsoft.VisualBasic.Mid(fecha2, 1, 2) > Microsoft.VisualBasic.Mid(fecha1, 3, 2) & Microsoft.VisualBasic.Mid(fecha1, 1, 2)) Then
            DIAS = (Int(anos * 365.25)) + Dias2a25 + dias1a9
        Else
            DIAS = Int((anos + 1) * 365.25)
            GoTo FIN10a16A
        End If
        ANTIG = DIAS
        anos2 = ANTIG / 365
        x_campo = Str(ANTIG)
        Vacaciones(anos2, cantd, vacasalen, d)
        PLUS_DOM = Dias2a25 + dias1a9
        If ANTIG > 0 Then cantd = cantd - 1
        If ANTIG > 365 Then ANTIG = PLUS_DOM
        GoTo OKEY
FIN10a16A:
        fec = Val(Microsoft.VisualBasic.Mid(fecha2, 3, 2))
        DIASMES(fec, dmes, dmes4)
        dias1 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha2, 2)))
        fec = Val(Microsoft.VisualBasic.Mid(fecha1, 3, 2))
        DIASMES(fec, dmes, dmes4)
        dias2 = dmes - (dmes4 - Val(Microsoft.VisualBasic.Left(fecha1, 2)))
        ANTIG = DIAS + (dias2 - dias1 + 1)
        MESE = ANTIG
        x_campo = Str(ANTIG)
        anos2 = ANTIG / 365
        Vacaciones(anos2, cantd, vacasalen, d)
        PLUS_DOM = dias2 - dias1 + 1
        If ANTIG > 0 Then cantd = cantd - 1
        If ANTIG > 365 Then ANTIG = PLUS_DOM
OKEY:
        GoTo CALC
    End Sub

    ''' <summary>
    ''' Lowers five amount fields in each MSTNOM master record by the matching MOVNOM movement
    ''' amounts, using the 4-character code at the start of each record as the key.
    ''' </summary>
    Private Sub SALDOS()
        Dim rmov As String = Space(600), rmst As String = Space(600), rmov2 As String
        Dim cmovnom As String = Space(72)
        Dim x_codn As String, codigo As String, conmov As String, x_base As String, x_cmda As String, X_Impo As String
        Dim X_PRES As String, X_incc As String, X_vace As String, X_desc As String, X_Emba As String, X_subs As String
        Dim x_imove As String, x_mi As String, x_ci As String, nn As String, x_val As String
        Dim x_val1 As Double, x_val2 As Double, x_val3 As Double, x_val4 As Double, x_val5 As Double
        Dim x_vali1 As Double, x_vali2 As Double, x_vali3 As Double, x_ded1 As Double, x_ded2 As Double, x_des4 As Double
        Dim nr1 As Double, s1 As Double, XRMOV1 As Double, XRMOV2 As Double, bins2 As Double, digito As Double, cant As Double, num10 As Double
        Dim RESU As Double, x_er As Double

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, conmov)
        FileClose(1)
        ' PERCEA is read as one fixed 72-character record. The preset length of cmovnom makes
        ' FileGet fill exactly that many characters, from which six 9-character fields are cut at
        ' steps of 12.
        FileOpen(1, La400.Text + "PERCEA" + conmov + ".TXT", OpenMode.Random, , , 72)
        FileGet(1, cmovnom, 1, True)
        FileClose()
        X_incc = Microsoft.VisualBasic.Mid(cmovnom, 1, 9)
        X_vace = Microsoft.VisualBasic.Mid(cmovnom, 13, 9)
        X_desc = Microsoft.VisualBasic.Mid(cmovnom, 25, 9)
        X_Emba = Microsoft.VisualBasic.Mid(cmovnom, 37, 9)
        X_PRES = Microsoft.VisualBasic.Mid(cmovnom, 49, 9)
        X_subs = Microsoft.VisualBasic.Mid(cmovnom, 61, 9)
        FileClose(1)
        ' MOVNOM and MSTNOM are both handled as 600-character random records, so LOF / 600 is the
        ' record count and also the progress bar range.
        FileOpen(1, La400.Text + "MOVNOM" + conmov + ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = CInt(LOF(1) / 600)
            ProgressBar1.Visible = True
            nr1 = 1
            s1 = 1
            x_cmda = "      "
            x_base = "MSTNOM" + conmov + ".TXT"
            FileOpen(2, La400.Text + x_base, OpenMode.Random, , , 600)
            nr1 = 1
OTRO:
            ' After the last record, FileClose with no argument closes both files and execution
            ' falls through to hide the progress bar.
            If nr1 > LOF(1) / 600 Then
                FileClose()
            Else
                FileGet(1, rmov, nr1, True)
                x_vali1 = Val(Microsoft.VisualBasic.Mid(rmov, 345, 8))
                x_vali2 = Val(Microsoft.VisualBasic.Mid(rmov, 353, 8))
                x_vali3 = Val(Microsoft.VisualBasic.Mid(rmov, 409, 8))
                x_ded1 = Val(Microsoft.VisualBasic.Mid(rmov, 155, 12))
                x_ded2 = Val(Microsoft.VisualBasic.Mid(rmov, 107, 12))
                ' A movement record is applied only when at least one of its amounts is non-zero;
                ' all-zero records just advance the progress bar.
                If Not (x_vali1 = 0 And x_vali2 = 0 And x_vali3 = 0 And x_des4 = 0 And x_ded1 = 0 And x_ded2 = 0) Then
                    If Microsoft.VisualBasic.Left(X_PRES, 5) <> "PREST" Then x_des4 = 0
                    codigo = Microsoft.VisualBasic.Left(rmov, 4)
                    GoTo BUSCA
                End If
SIGUE:
                ProgressBar1.Value = CInt(nr1)
                nr1 = nr1 + 1
                GoTo OTRO
BUSCA:
                ' Binary search over MSTNOM, which must be sorted ascending by its first four
                ' characters. It starts at the last record with a step equal to the record count
                ' and halves the step on each probe. With 8 records it reads 8, then 4 or 8, then
                ' 2, 6 and so on, clamped to 1 through the count.
                XRMOV1 = LOF(2) / 600
                XRMOV2 = LOF(2) / 600
                bins2 = Int(XRMOV2)
                digito = XRMOV2 - bins2 + 1
                cant = XRMOV1
                num10 = XRMOV2
                Do
                    If XRMOV1 < 1 Then XRMOV1 = 1
                    If XRMOV1 > LOF(2) / 600 Then XRMOV1 = LOF(2) / 600
                    FileGet(2, rmst, XRMOV1, True)
                    ' Once the step falls below 0.01 without an exact match, the code is treated
                    ' as absent and the movement is skipped without writing.
                    If num10 < 0.01 Then GoTo SIGUE
                    rmov2 = rmst
                    cant = cant / 2
                    num10 = num10 / 2
                    x_codn = Microsoft.VisualBasic.Mid(rmov2, 1, 4)
                    If x_codn > codigo Then
                        XRMOV1 = XRMOV1 - cant
                        XRMOV2 = XRMOV2 - num10
                        XRMOV1 = Int(XRMOV2)
                        bins2 = Int(XRMOV2)
                        digito = XRMOV2 - bins2 + 1
                    ElseIf x_codn < codigo Then
                        XRMOV1 = XRMOV1 + cant
                        XRMOV2 = XRMOV2 + num10
                        XRMOV1 = Int(XRMOV2)
                        bins2 = Int(XRMOV2)
                        digito = XRMOV2 - bins2 + 1
                    Else
                        Exit Do
                    End If
                Loop
                x_val1 = Val(Microsoft.VisualBasic.Mid(rmov2, 187, 8))
                x_val2 = Val(Microsoft.VisualBasic.Mid(rmov2, 195, 8))
                x_val3 = Val(Microsoft.VisualBasic.Mid(rmov2, 211, 8))
                x_val4 = Val(Microsoft.VisualBasic.Mid(rmov2, 227, 8))
                x_val5 = Val(Microsoft.VisualBasic.Mid(rmov2, 243, 8))
                ' Four fields are reduced by the movement amounts and the field at 227 is
                ' increased by x_vali2. Each result is re-formatted to 8 characters.
                RESU = x_val1 - x_ded1 + x_des4
                NUMEROS(X_Impo, RESU, 8)
                x_imove = X_Impo
                RESU = x_val2 - x_ded2
                NUMEROS(X_Impo, RESU, 8)
                x_mi = X_Impo
                RESU = x_val3 - x_vali3
                NUMEROS(X_Impo, RESU, 8)
                x_ci = X_Impo
                RESU = x_val4 + x_vali2
                NUMEROS(X_Impo, RESU, 8)
                nn = X_Impo
                RESU = x_val5 - x_vali1
                NUMEROS(X_Impo, RESU, 8)
                x_val = X_Impo
                ' Any reduced field that would reach zero or below is stored as "     .00" instead
                ' of a negative figure; the increased field at 227 is not checked.
                If x_val1 - x_ded1 + x_des4 <= 0 Then x_imove = "     .00"
                If x_val2 - x_ded2 <= 0 Then x_mi = "     .00"
                If x_val3 - x_vali3 <= 0 Then x_ci = "     .00"
                If x_val5 - x_vali1 <= 0 Then x_val = "     .00"
                ' Mid assignment overwrites exactly 8 characters in place, so the record keeps its
                ' 600-character layout before it is written back.
                Mid(rmov2, 187, 8) = x_imove
                Mid(rmov2, 195, 8) = x_mi
                Mid(rmov2, 211, 8) = x_ci
                Mid(rmov2, 227, 8) = nn
                Mid(rmov2, 243, 8) = x_val
                rmst = rmov2
                ' Writes the updated record back to the same position the search stopped at.
                FilePut(2, rmst, CInt(XRMOV1), True)
                x_er = 1
                GoTo SIGUE
            End If
        End If
        ProgressBar1.Visible = False
    End Sub

End Class
