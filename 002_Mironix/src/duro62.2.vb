' Prints one payroll tax worksheet per page from a PrintPage handler that rebuilds all of its
' state on every call. It takes a per-company marker file as a lock and loads layout, color and
' rate parameters from text files. It then walks the 600-byte movement records of MOVNOM, pairing
' each with its MSTNOM master and department. For each pair it works out the monthly taxable base,
' ISR from the TAR1 table, the employment subsidy from TAR2 and the IMSS employee shares, and
' draws the figures. Control moves only by GoTo: retorno1 and retorno2 act as return addresses for
' the table lookups, and lineaActual carries the resume point between pages.
Imports System.Drawing.Printing

Partial Public Class duro62
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs once per printed page. All locals start from zero, empty or Nothing on each call, so
    ''' the only state carried from one page to the next is lineaActual, the movement number a page
    ''' stopped at. Every file is reopened and every parameter re-read on each page.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As PrintPageEventArgs)
        ' Money amounts taken from records are multiplied by 100 as soon as they are read, so the
        ' arithmetic below works in hundredths and is divided by 100 again just before formatting.
        ' uma, uma07 and uma_tot are read from their files already at that scale and are used
        ' without a x 100 step.
        Dim factor_sub, dias_acum, bisiesto, lim_inf2, sueldo_base, subsidio_tot, subsidio_tab, impuesto_tot As Double
        Dim modo As String
        Dim otros_ing, sueldo_mes, H4, H3, x332, base_vac, porc_vac, semanas, quincena_flag, dias_calc As Double
        Dim acum_uu, CIN, Cya, total_grav, vacaciones, prima_dom_grav, aguinaldo_grav, ptu_grav, sueldo_fal, prima_vac_grav As Double
        Dim ptu_tot, aguinaldo_tot, marca, UU8, sa_u, chris3, gan_txt2, Compa220, caps, subsidio As Double
        Dim Compa100, Compa110, tipo_pago, PAGO_SUS, dias_pago As String
        Dim ntxt2, ntxt1, chris, sal_base, ext_txt8, ext_txt7, inv_vida, Ganador, ext_txt9, itok6, CTA_SUF, itok1 As Double
        Dim mkoX2, mkoX3, ntxt17, ntxt3, ntxt4, sind, ntxt9, ntxt16, ntxt8_ant, ntxt8, mostrar0, past1, past, IMPR As Double
        Dim mkoX22, por_sind, uma_sind, uma, uma07, Resta_faltas, mon_hor, gen_pre, g_pun, g_asi, med_previdencial As Double
        Dim per_hasta, QNA_DESDE, per_desde, no_com, meses, dias_anio As Double
        Dim Tip_Let1, Tam_Let1, Esp_let1, Esp_Ren1, Lar_Let1, Lar_Let12, Mod_Let1 As Double
        Dim ala_Let1 As Single
        Dim color_vinedetas, color_Fechas, color_letras, color_subtitulo, color_titulo, color_in_list, color_out_list, color_fondo As Double
        Dim acum_ptu, acum_agu, acum_pv, mkoX As Double
        Dim Margen_der1, Div_izq1, izquierda_ini1, margeninf1, margensup1, derecha_ini1, renglon_a1, renglon_e1 As Double
        Dim Lar_tot_renglon1, Lar_caracter1, espacio_men1, uma_tot, Prima_ant, Cordinador, premio_fijo As Double
        Dim mkoX21 As Object
        Dim Compa, X20, Tip_Let, FCHA_DIA, gra_ex, clave22, impues_min, spaces, espa As String
        Dim Compa16, clave_mov2, clave_mov, nombre_dia, siglo, clave_b, reg_b, depto3, depto2, depto1 As String
        Dim Compa50, Compa51, Compa52, Compa53, Compa54, Compa55, Compa56, Compa57, Compa58, Compa59 As String
        Dim Compa60, Compa61, Compa62, Compa63, Compa64, Compa65, Compa66, Compa67, Compa68, Compa69 As String
        Dim Compa71, Compa72, Compa73, Compa74, Compa75, Compa76, Compa77 As String
        Dim x41, Compa14, Compa15, Compa17, Compa18, Compa19, Compa20, Compa21, Compa22, Compa23, Compa24, Compa25, Compa26 As String
        Dim Compa28, Compa29, Compa35, Compa36, Compa37 As String
        Dim Compa115, Compa114, Compa105, Compa106, Compa104, Compa119, Compa118, VP, Compa103, Compa102, Compa107, Compa108, Compa109 As String
        Dim ntxt40, ntxt41, p2, Compa13, PREMIO, ntxt12, sueldo_ant, Compa_ant, DD1, DD11, X, txt1, ntxt14 As String
        Dim ntxt15_txt, nisr_txt, prima_txt, sueldo_txt1, Compa11, Clave10A As String
        Dim tot_txt4, tot_txt5, tot_txt6, tot_txt7, tot_txt8, tot_txt9 As String
        Dim sue_txt, sue_txt2, sue_txt3, sue_txt4, SUE_TXT5, SUE_TXT6 As String
        Dim Folder, fecha2, Carpeta, fecha3, reg_nom, fecha_nom, fecha1, siglo1, siglo2, siglo3, nombre As String
        Dim ntxt26, marca_mov, pos_mov, dias_sem_tot, semanas_tot, dias_anio_act, dias_tot, normales, bisiestos As Double
        Dim anio, mes, dia, lim_inf_sub, encontrado, paso, pos_ent, pos_b As Double
        Dim impuesto_exc, excedente, porc_exc, subsidio_b, sub_sue, neto_sue, base_sue, sem_ant As Double
        Dim sub_mens2, sub_mens, isr_mens2, isr_mens, sub_periodo, isr_periodo, dif_isr, subsidio_a As Double
        Dim retorno2, subsidio_tab2, neto_tab, impuesto_tab, retorno1, lim_inf As Double
        Dim base_grav2, ingreso_grav, ingreso_tot, base_grav, dia_sem, tope_agu, tope_ptu, ptu_dia, factor_dom, dom_ext2 As Double
        Dim O10, O11, tope_exento, aguinaldo_prop, DD12, ER, XX5, FFF, N1, tope_anual, dias_agui, DIAS_COM As Double
        Dim pago_extra, PO2, NTX, T7, gas, FNO, RRR, premio_asi, dias_rest, sueldo_ext As Double
        Dim Millas, TASA2, TASA1, kofafa, prima_vac, Compa101, cero_c, cero_d, cero_b, impuesto_exc2, cero_a As Double
        Dim pinal, Compa111, T9, T5, T4, T3, T2, T1, ext_txt0, K1, monpre, mitad, mostrar2, past2 As Double
        Dim tiempomim, tiempomin, ntxt18, TT1, UU, TT, Por_crai, NUE, P1, U3, ntxt10, ntxt11 As Double
        Dim D4, D3, D2, D1, QASI, oxoxo1, oxoxo, O2, O1, OXO1, oxoxo2, MH, mostrar, mostrar1, dar As Double
        Dim jueves5, ASI, TRU, jueves6, suspre, salmin, SUES, CONTADOR61X As Double
        Dim imp_tot, tx_x, CVE_FED, TOT_fact, factor_isr, ahorro1, gratifica, infonavit, altas, banco_nac, cargas_fam As Double
        Dim ntxt, ntxt5, ntxt6, ntxt7, ntxt22, ntxt21, PTU1, prima_antic, dom_ext_txt, dominic_vale, bono_puntua As Double
        Dim read_3l_txt1, reparto_utili, sal_integ, ntxt15, nisr, jueves7, sueldo_txt, Compa10 As Double
        Dim GANA, oxo3, acum4, Acum3, acum2, QACUM11, tabla_ok, atraso, QACUM1, ACUM1, acum As Double
        Dim exento_pv, exento_ptu, exento_agu, oe, of1, exento_dom, paso_mov, vac_sal, DDD1, pos, i As Double

        ' Compa is the company suffix appended to most file names below.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, Compa)
        FileClose(1)
        ' From here on, every runtime error in this procedure, not only those in the lock loop,
        ' jumps to label 11111. It shows the other-user message and ends the handler without
        ' reaching label 6000; once the duro621 marker is created, it goes through 11113, which
        ' first closes the files and removes the marker.
        On Error GoTo 11111
        ' Any failure while writing, deleting or renaming the errorred files in these five rounds
        ' lands on label 11111. That label reports the company as in use and ends the page without
        ' touching the duro621 marker.
        Dim s As New String(" "c, 5)
        s = "Error"
        For i = 1 To 5
            FileOpen(1, La400.Text & "errorred" & Compa & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, s, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & Compa & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, s, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & Compa & ".txt")
            Rename(La400.Text & "errorred1" & Compa & ".txt", La400.Text & "errorred" & Compa & ".txt")
        Next i
        ' FileClose with no arguments closes every file number still open; the later uses do the
        ' same.
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro621" & Compa & ".txt") <> "" Then Kill(La400.Text & "duro621" & Compa & ".txt")
11111:
        ' Reached from both error labels. Control then passes to 11112, where lineaActual is
        ' cleared unless a page break was already requested.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Waits with no delay or limit while the duro621 marker exists. The marker is created just
        ' below and deleted at label 6000, or at 11113 on an error.
        If Dir(La400.Text & "duro621" & Compa & ".txt") <> "" Then GoTo 1
        ' Creating the marker right after the wait makes any other run of this procedure for the
        ' same company wait at label 1 until this page reaches 6000 or 11113.
        FileOpen(1, La400.Text & "duro621" & Compa & ".txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        PrintLine(1, 1)
        FileClose(1)
        ' From here a runtime error goes to 11113, so the marker just created is deleted before
        ' the message. Without that step every later call would spin at label 1.
        On Error GoTo 11113
        ' LETRAS.TXT supplies the font family name used for every drawn line.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, Tip_Let)
        FileClose(1)
        ' Input reads values in file order, so these eight reads must match the layout of
        ' FONTS.TXT. ala_Let1 becomes the size of the font used for all drawing.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, Tip_Let1)
        Input(1, Tam_Let1)
        Input(1, Esp_let1)
        Input(1, Esp_Ren1)
        Input(1, ala_Let1)
        Input(1, Lar_Let1)
        Input(1, Lar_Let12)
        Input(1, Mod_Let1)
        FileClose(1)
        ' LINEAS.TXT is read in fixed order as well. Lar_caracter1 sets the width of the blank
        ' prefix spaces that starts every printed line.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, renglon_e1)
        Input(1, renglon_a1)
        Input(1, derecha_ini1)
        Input(1, margensup1)
        Input(1, margeninf1)
        Input(1, izquierda_ini1)
        Input(1, Div_izq1)
        Input(1, Margen_der1)
        Input(1, Lar_tot_renglon1)
        Input(1, Lar_caracter1)
        spaces = Space(Lar_caracter1)
        Input(1, espacio_men1)
        FileClose(1)

5:      FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, X20)
        FileClose(1)
        If Strings.Left(X20, 7) = "CAMBIOS" Then
        Else
            X20 = Strings.Left(X20 + Space(4), 4)
        End If
35:     FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' Colors are stored as OLE color numbers, hence CInt followed by ColorTranslator.FromOle.
        Input(1, color_fondo)
        Input(1, color_out_list)
        Input(1, color_in_list)
        Input(1, color_titulo)
        Input(1, color_subtitulo)
        Input(1, color_letras)
        Input(1, color_Fechas)
        Input(1, color_vinedetas)
        FileClose(1)

        Dim leftMargin As Single = e1.MarginBounds.Left
        Dim TopMargin As Single
        ' Each line is drawn at x_texto, 100 display units left of the margin bound, after the
        ' spaces and espa padding.
        Dim x_texto As Single = e1.MarginBounds.Left - 100
        Dim espaciado As New Font(Tip_Let, ala_Let1, FontStyle.Regular)
        ' ya begins one line height down, and TopMargin holds that same height as the line step.
        ' Every drawn line adds TopMargin first, so ya > TopMargin later means something is
        ' already on this page.
        Dim ya As Single = espaciado.GetHeight(e1.Graphics)
        TopMargin = espaciado.GetHeight(e1.Graphics)
        espa = Space(10)
        ' The bar is shown only while MOVNOM is walked. Its maximum is the movement count and its
        ' value the current movement number.
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        Me.BackColor = ColorTranslator.FromOle(CInt(color_fondo))
        List1.BackColor = ColorTranslator.FromOle(CInt(color_out_list))
        List1.ForeColor = ColorTranslator.FromOle(CInt(color_in_list))
36:     '*******************
        '****nomina.*********
        '*******************
        Dim x80 As New String(" "c, 120)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, Compa)
        FileClose(1)
        ' When gra_ex is S, the aguinaldo, vacation premium, Sunday premium and PTU steps treat
        ' the full amounts as taxed, and the exempt overtime split is skipped. Any other value
        ' subtracts the exempt parts.
        FileOpen(1, La400.Text & "GRAEXE" & Compa & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, gra_ex)
        FileClose(1)
        ' The last two characters of FCHA_DIA form the suffix of the SEG, MIN, TAR and NOM files,
        ' so one set of rate and table files exists per suffix.
        FileOpen(1, La400.Text & "FEDIA" & Compa & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, FCHA_DIA)
        FileClose(1)
        Dim x61 As New String(" "c, 72)
        ' PERCEA holds one 72-byte record with six 9-character labels starting every 12 columns.
        ' sue_txt2 is later compared with DESPENSA: to change how the exempt part of mkoX22 is
        ' measured.
        FileOpen(1, La400.Text & "PERCEA" & Compa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, x61, 1, True)
        FileClose()
        SUE_TXT6 = Mid(x61, 1, 9) : SUE_TXT5 = Mid(x61, 13, 9) : sue_txt4 = Mid(x61, 25, 9) : sue_txt3 = Mid(x61, 37, 9)
        sue_txt2 = Mid(x61, 49, 9) : sue_txt = Mid(x61, 61, 9)
        FileClose(1)
        ' PERCEB holds one 120-byte record of six 20-character captions, printed as the row titles
        ' of the extra income lines in the worksheet.
        FileOpen(1, La400.Text & "PERCEB" & Compa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 120)
        FileGet(1, x80, 1, True)
        FileClose()
        tot_txt9 = Mid(x80, 1, 20) : tot_txt8 = Mid(x80, 21, 20) : tot_txt7 = Mid(x80, 41, 20) : tot_txt6 = Mid(x80, 61, 20)
        tot_txt5 = Mid(x80, 81, 20) : tot_txt4 = Mid(x80, 101, 20)
        FileClose(1)

        ' When no_com is 1, movements with no salary stay on the prorated path; otherwise they
        ' take the whole-amount path chosen for them at 911, 1025, 2720 and 2870.
        FileOpen(1, La400.Text & "NOCOM" & Compa & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, no_com)
        FileClose(1)

        ' These turn a daily amount into a monthly one (x 365 / 12) and back (x 12 / 365). The tax
        ' tables are looked up with monthly figures.
        meses = 12
        dias_anio = 365

        ' per_desde is compared with the weekday number dia_sem (0 for DOMINGO up to 6 for SABADO)
        ' when weekly vacation days are counted.
        FileOpen(1, La400.Text & "PERIOD" & Compa & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, per_desde)
        FileClose(1)

41:
61:     FileOpen(1, La400.Text & "SEG1" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, QNA_DESDE)
        FileClose(1)
62:     FileOpen(1, La400.Text & "SEG2" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' per_hasta is the percentage applied to the part of the integrated salary above three
        ' times uma, and it is printed as the rate of that line.
        Input(1, per_hasta)
        FileClose(1)
63:     FileOpen(1, La400.Text & "SEG3" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' med_previdencial replaces the factor 25 as the uma multiple in the caps for T2, inv_vida
        ' and ext_txt8.
        Input(1, med_previdencial)
        FileClose(1)
64:     FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' When gen_pre is 1, g_asi and g_pun each add 10 percent of the daily salary to P1.
        Input(1, g_asi)
        FileClose(1)
65:     FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, g_pun)
        FileClose(1)
        FileOpen(1, La400.Text & "GENPRE" & Compa & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' When gen_pre is 2, bono_puntua and dom_ext2 are left out of the printed taxed total, and
        ' the set of extras that feeds ptu_grav changes.
        Input(1, gen_pre)
        FileClose(1)
102:
        FileOpen(1, La400.Text & "MON.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' When mon_hor is 1, ISR is zeroed for type G movements whose monthly taxed base is at or
        ' below uma07 x 365 / 12.
        Input(1, mon_hor)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' When Resta_faltas is 0 or 3, ntxt6 is recomputed from TT1 and the net amount; other
        ' values keep the ntxt6 read from the movement.
        Input(1, Resta_faltas)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, mkoX21)
        FileClose(1)
130:
160:    FileOpen(1, La400.Text & "MIN1" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' uma07 drives the exemptions and the printed UMA line. uma caps the integrated salary and
        ' sets the IMSS thresholds. uma_tot builds the monthly limit uma_tot x 365.25 / 12 that
        ' waives withholding.
        Input(1, uma07)
        FileClose(1)
161:    FileOpen(1, La400.Text & "MIN2" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, uma)
        FileClose(1)

        FileOpen(1, La400.Text & "MIN4" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Input(1, uma_tot)
        FileClose(1)

166:    FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' uma_sind is the percentage charged as altas when column 275 of the master is 1. por_sind
        ' (1, 2 or 3) picks the base it is applied to.
        Input(1, uma_sind)
        Input(1, por_sind)
        FileClose(1)

        FileOpen(1, La400.Text & "ISRMIN.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' When impues_min is N, a low earner's ISR can be set to zero by the check after the IMSS
        ' caps.
        Input(1, impues_min)
        FileClose(1)

        Dim x42 As New String(" "c, 600), x43 As New String(" "c, 600)
        Dim x4 As New String(" "c, 600), XESPA2 As New String(" "c, 48)
        Dim x431 As New String(" "c, 150), XESPA As New String(" "c, 48)
        Dim XESPA4 As New String(" "c, 48)

190:    FileOpen(1, La400.Text & "MOVNOM" & Compa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' With no movement records nothing is drawn: control goes straight to 6000, which also
        ' removes the marker.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 6000
        ProgressBar1.Minimum = 0
        ' LOF / 600 is the number of 600-byte records.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True

        ' MSTNOM is searched by halving on its first 4 bytes, so it must be sorted by that key.
        ' The same holds for NOM and, in single-key mode, for MOVNOM.
        FileOpen(2, La400.Text & "MSTNOM" & Compa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' TAR1 and TAR2 rows hold a lower limit, an upper limit and an amount in 12-character
        ' fields at columns 1, 13 and 25; TAR1 also has a rate at column 37. The lookups scan
        ' forward from row 1, so rows must ascend.
        FileOpen(3, La400.Text & "TAR1" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 48)
200:    acum = 1 : ACUM1 = 1 : QACUM1 = 1
        atraso = 0
210:    FileOpen(4, La400.Text & "MSTDEP" & Compa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
240:    FileOpen(6, La400.Text & "TAR2" & Strings.Right(FCHA_DIA, 2) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 48)
        ' QACUM11 is the row pointer of the TAR2 scan and is set back to 1 after every lookup.
        QACUM11 = 1
248:    FileOpen(8, La400.Text & "NOMINAS.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        ' NOM holds earlier payroll results in the same 600-byte layout. It is only read here, to
        ' total amounts already paid in a date span.
        FileOpen(9, La400.Text & "NOM" & Strings.Right(FCHA_DIA, 2) & Compa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        oe = 1
250:    acum2 = 1 : Acum3 = 1 : acum4 = 1
270:    If LOF(1) / 600 = 0 Then FileClose() : GoTo 6000
280:    FileGet(1, x42, 1, True)

285:
370:    oxo3 = 0 : GANA = 0
        ' A later page goes on from the movement its worksheet starts at.
        If lineaActual > 0 Then acum = lineaActual : GoTo 471
        ' In single-key mode the first page binary-searches MOVNOM at 3670 for Clave10A instead of
        ' scanning from record 1.
        If Strings.Left(X20, 7) = "CAMBIOS" Then
        Else
            Clave10A = X20
            GoTo 3670
        End If

471:    If acum > LOF(1) / 600 Then GoTo 6000
480:    FileGet(1, x42, acum, True)
        ' In single-key mode a record with a higher key ends the run, an equal key is processed,
        ' and a lower key is skipped.
        If Strings.Left(X20, 7) = "CAMBIOS" Then
        Else
            If Strings.Left(x42, 4) > X20 Then GoTo 6000
            If Strings.Left(x42, 4) = X20 Then GoTo 540
            GoTo 700
        End If
540:    Compa10 = Val(Mid(x42, 6, 6))
        ' The two fields overlap: sueldo_txt takes bytes 10 to 13, which are the last four of the
        ' six read for Compa10.
        sueldo_txt = Val(Mid(x42, 10, 4))
        ' Str puts a blank before a positive number. The steps at 550 and 560 drop that first
        ' character and left-fill with zeros to six digits, so 10524 becomes 010524. Compa11 is
        ' later read as day, month and year in pairs.
        Compa11 = Str(Compa10)
        sueldo_txt1 = Str(sueldo_txt)

550:    Compa11 = Strings.Right("000000" + Strings.Right(Compa11, Len(Compa11) - 1), 6)
560:    sueldo_txt1 = Strings.Right("000000" + Strings.Right(sueldo_txt1, Len(sueldo_txt1) - 1), 6)

570:
580:    jueves7 = Val(Mid(x42, 18, 8))
        ' nisr and ntxt15 are the field values x 100. prima_txt, nisr_txt and ntxt15_txt keep them
        ' as text, and FNO and T7 divide them by 100 again to price overtime hours.
        nisr = Val(Mid(x42, 26, 8)) * 100
        ntxt15 = Val(Mid(x42, 481, 8)) * 100
        prima_txt = Str(jueves7)
        nisr_txt = Str(nisr)
        ntxt15_txt = Str(ntxt15)
590:    sal_integ = Val(Mid(x42, 35, 12)) * 100
        reparto_utili = Val(Mid(x42, 47, 12)) * 100
        read_3l_txt1 = Val(Mid(x42, 59, 12)) * 100
        ntxt14 = Mid(x42, 489, 2)
600:    bono_puntua = Val(Mid(x42, 221, 12)) * 100
        dominic_vale = Val(Mid(x42, 233, 12)) * 100
        dom_ext_txt = Val(Mid(x42, 245, 12)) * 100
        prima_antic = Val(Mid(x42, 437, 12)) * 100
610:    PTU1 = Val(Mid(x42, 257, 12)) * 100
        ntxt21 = Val(Mid(x42, 353, 8)) * 100
        ntxt22 = Val(Mid(x42, 345, 8)) * 100
        ntxt7 = Val(Mid(x42, 449, 8)) * 100
        ntxt6 = Val(Mid(x42, 417, 8)) * 100
620:    ntxt5 = Val(Mid(x42, 71, 12)) * 100
        ntxt = Val(Mid(x42, 155, 12)) * 100
        cargas_fam = Val(Mid(x42, 465, 8)) * 100
630:    banco_nac = Val(Mid(x42, 281, 8)) * 100
        altas = Val(Mid(x42, 289, 8)) * 100
        infonavit = Val(Mid(x42, 107, 12)) * 100
        gratifica = Val(Mid(x42, 409, 8)) * 100
640:    ahorro1 = Val(Mid(x42, 95, 12)) * 100
        factor_isr = Val(Mid(x42, 197, 8))
        TOT_fact = Val(Mid(x42, 205, 8))
        ' A movement carrying vacation premium (ahorro1), aguinaldo (read_3l_txt1) or PTU first
        ' goes through the NOM scan at 6700. That scan totals what the same key already received
        ' between day 01 month 01 of the year at column 16 and the date in Carpeta, then returns
        ' to 650.
        If ahorro1 > 0 Then
            Folder = "0101" & Mid(x42, 16, 2)
            Carpeta = Mid(x42, 12, 6)
            Clave10A = Mid(x42, 1, 4)
            GoTo 6700
        Else
            If read_3l_txt1 > 0 Then
                Folder = "0101" & Mid(x42, 16, 2)
                Carpeta = Mid(x42, 12, 6)
                Clave10A = Mid(x42, 1, 4)
                GoTo 6700
            Else
                If PTU1 > 0 Then
                    Folder = "0101" & Mid(x42, 16, 2)
                    Carpeta = Mid(x42, 12, 6)
                    Clave10A = Mid(x42, 1, 4)
                    GoTo 6700
                End If
            End If
        End If
650:    CVE_FED = Val(Mid(x42, 194, 2))
        tx_x = Val(Mid(x42, 269, 12)) * 100
        ' imp_tot is summed before 660 adds ahorro1 into reparto_utili. From then on,
        ' reparto_utili - ahorro1 gives back the amount read at column 47, which the vacation-day
        ' steps use.
        imp_tot = bono_puntua + dominic_vale + dom_ext_txt + prima_antic + PTU1 + ntxt5 + read_3l_txt1 + reparto_utili + ahorro1
660:    reparto_utili = reparto_utili + ahorro1
        ' txt1 is the department code. The scan at 3980 finds the MSTDEP record whose columns 4
        ' and 5 match it and returns at 664 with DD11, or with 00 if none matches.
        txt1 = Mid(x42, 191, 2)
        X = Mid(x42, 193, 1)
        CONTADOR61X = 1
        GoTo 3980

664:    DD1 = DD11
        ' SUES is the day count coded for the department. Codes 01 to 07 set mode S, 10 sets D,
        ' and 13 to 15 set Q; every proration below uses 7, 10 or 15 divided by SUES. A code
        ' outside these sets leaves PAGO_SUS as the previous movement left it.
        SUES = Val(DD11)
661:    If DD1 >= "01" And DD1 <= "07" Then
            salmin = 700
            suspre = Val(dias_pago)
            PAGO_SUS = "S"
        End If
662:    If DD1 = "10" Then
            salmin = 1000
            suspre = Val(dias_pago)
            PAGO_SUS = "D"
        End If
663:    If DD1 = "13" Or DD1 = "15" Or DD1 = "14" Then
            salmin = 1500
            suspre = 2
            PAGO_SUS = "Q"
        End If
670:    Clave10A = Mid(x42, 1, 4)
        ' The binary search at 4500 places ACUM1 on a master with this key. Labels 671 and 710
        ' then read that master and compare the keys again.
        GoTo 4500

671:    GoTo 710
680:    Compa_ant = Compa11
        ' Reached after a matched master has been printed and reset. Label 700 then moves on to
        ' the following movement.
        sueldo_ant = sueldo_txt1
690:
700:    ProgressBar1.Value = acum
        ' acum is the 1-based movement record number. Past the last record, label 471 ends the
        ' run.
        acum = acum + 1
        GoTo 471
710:    If ACUM1 > LOF(2) / 600 Then FileClose() : GoTo 6000
720:    FileGet(2, x4, ACUM1, True)

730:    If Mid(x4, 1, 4) > Mid(x42, 1, 4) Then FileClose() : GoTo 6000
740:    If Mid(x42, 1, 4) = Mid(x4, 1, 4) Then
            ' A master key above the movement key ends the whole run, not just this record. An
            ' equal key sets IMPR, so the reset block returns to label 680 after printing. A lower
            ' master key is skipped through label 1660 and the next master is read.
            ' Each worksheet starts its own page: with one already drawn on this page, the
            ' next page starts at this movement.
            If ya > TopMargin Then lineaActual = acum : e1.HasMorePages = True : GoTo 6000
            ' IMPR makes the reset block return to 680 for the next movement instead of reading
            ' the next master.
            IMPR = 1
        Else
            GoTo 1660
        End If
760:
770:    jueves6 = Val(Mid(x4, 49, 12)) * 100
        If tipo_pago = "S" Then jueves6 = Val(Mid(x4, 344, 8)) * 100
        ' TRU keeps the daily salary as read, for the printed SALARIO DIARIO line and for
        ' sueldo_mes.
        TRU = jueves6
        ntxt12 = Mid(x4, 161, 20)
        ASI = Val(Mid(x4, 267, 8))
        ' The integrated salary is capped at 25 times uma: with uma 10000, anything above 250000
        ' becomes 250000. A zero daily salary then falls back to this capped value.
        jueves5 = Val(Mid(x4, 61, 12)) * 100
        If jueves5 > uma * 25 Then jueves5 = uma * 25
        If jueves6 = 0 Then jueves6 = jueves5
771:    PREMIO = Mid(x4, 302, 10)
        ' dar keeps the capped integrated salary, so the test for the excess over three uma still
        ' sees it after jueves5 is reused for IMSS totals.
        dar = jueves5
775:    mostrar1 = Val(Mid(x4, 157, 2))
        ' MH is the length of the work day from the hour and minute fields, at most 8; 7 hours and
        ' 30 minutes give 7.5. Overtime pricing divides by it to get an hourly rate.
        mostrar = Val(Mid(x4, 159, 2))
        MH = mostrar1 + (mostrar / 60)
        If MH > 8 Then MH = 8
776:    oxoxo2 = 0
        OXO1 = 0
        ' O1 and O2 keep the daily and integrated salaries. Label 1441 restores D1, D2, D3, U3 and
        ' jueves6 from them after the IMSS steps reuse those names.
        O1 = jueves6
        O2 = jueves5
777:    If oxoxo2 <= 0 Then
            ' oxoxo2 has just been set to 0, so this branch runs and both scale factors are 1. The
            ' later multiplications by oxoxo and oxoxo1 therefore only round.
            oxoxo = 1
            oxoxo1 = 1
        Else
            oxoxo = jueves6 / oxoxo2
            oxoxo1 = jueves5 / OXO1
            jueves6 = oxoxo2
            jueves5 = OXO1
        End If
778:    If ASI <= 0 Then
            QASI = jueves6
        Else
            QASI = ASI * 100
        End If
780:    D1 = jueves5
        D2 = jueves6
        D3 = jueves5
        D4 = uma07
        ' ntxt10 is either a fixed vacation premium or its percentage; the flag ntxt40, read
        ' below, decides which.
        ntxt11 = Val(Mid(x4, 65, 4))
        ntxt10 = Val(Mid(x4, 81, 12))
        U3 = jueves5
790:    '***** FECHA DE ALTA
        Compa13 = Str(ntxt11)
        ASI = Val(Mid(x4, 267, 8)) * 100
        ' P1 is the base for overtime pay. It is the amount at column 267, or the daily salary
        ' when that amount is zero or column 276 is 1. When gen_pre is 1, g_asi and g_pun each add
        ' Int(daily x 0.1 + 0.5), which is 2000 for a daily salary of 20000.
        P1 = ASI
        p2 = Mid(x4, 275, 1)
795:    If ASI = 0 Then P1 = jueves6
        If Mid(x4, 276, 1) = "1" Then P1 = jueves6
796:    If g_asi = 1 And gen_pre = 1 Then P1 = P1 + Int((jueves6 * 0.1) + 0.5)
797:    If g_pun = 1 And gen_pre = 1 Then P1 = P1 + Int((jueves6 * 0.1) + 0.5)
798:    NUE = P1
        ' With Por_crai fixed at 0, TT is 1 and UU is 0.5.
        Por_crai = 0
        TT = 1 - (Por_crai / 100)
        UU = 1 - (TT / 2)
799:
800:    Compa13 = Strings.Right("000000" + Strings.Right(Compa13, Len(Compa13) - 1), 6)
820:    TT1 = Val(Mid(x4, 181, 6)) * 100
        ntxt18 = Val(Mid(x4, 203, 8))
        ntxt26 = Val(Mid(x4, 408, 6)) * 100
850:    ntxt41 = Mid(x4, 79, 1)
        ' ntxt41 holds a one-letter code that is tested for G and P. ntxt40 selects the vacation
        ' premium mode: 0 means fixed, 1 means percentage, and 5 to 8 mean a share of the period
        ' income.
        ntxt40 = Mid(x4, 80, 1)
860:    tiempomin = Val(Strings.Left(Compa11, 2))
        ' tiempomin is the day taken from Compa11 and tiempomim is the first two digits of
        ' sueldo_txt1. The pairs 1 with 15, and 16 with a month-end value, set past and the
        ' related values.
        tiempomim = Val(Strings.Left(sueldo_txt1, 2))
870:    If tiempomin = 1 And tiempomim = 15 Then
            past = 30
            past1 = 32
            past2 = 1
            mostrar2 = 0.4
            mostrar0 = 15
        ElseIf (tiempomim = 30 Or tiempomim = 31 Or tiempomim = 28 Or tiempomim = 29) And tiempomin = 16 Then
            past = 15
            past2 = 2
            mitad = 0.2
            mostrar0 = 0
        End If
880:
890:    GoTo 1750
900:    monpre = Int(ntxt8 - ntxt8_ant + 0.5)
910:    If monpre < 0 Then ntxt8 = 0 Else ntxt8 = monpre
911:    If no_com = 1 Then
        Else
            ' When there is no salary but there are extras, and no_com is not 1, the full subsidy
            ' ntxt16 is taken as is. Otherwise 930 to 980 prorate it: x 12 / 365 gives one day, x
            ' 7, 10 or 15 over SUES, then x (jueves7 + sind). For example, 36500 in mode S with
            ' SUES 6 and 6 days gives 8400.
            If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then ntxt9 = ntxt16 : GoTo 993
        End If
920:
930:    If PAGO_SUS = "S" Then ntxt9 = ntxt16 * meses / dias_anio : ntxt9 = ntxt9 * 7 / SUES : ntxt9 = ntxt9 * (jueves7 + sind)
940:    If PAGO_SUS = "D" Then ntxt9 = ntxt16 * meses / dias_anio : ntxt9 = ntxt9 * 10 / SUES : ntxt9 = ntxt9 * (jueves7 + sind)
950:    If PAGO_SUS = "Q" Then ntxt9 = ntxt16 * meses / dias_anio : ntxt9 = ntxt9 * 15 / SUES : ntxt9 = ntxt9 * (jueves7 + sind)
960:    If PAGO_SUS = "S" Then ntxt3 = ntxt4 * meses / dias_anio : ntxt3 = ntxt3 * 7 / SUES : ntxt3 = ntxt3 * (jueves7 + sind)
970:    If PAGO_SUS = "D" Then ntxt3 = ntxt4 * meses / dias_anio : ntxt3 = ntxt3 * 10 / SUES : ntxt3 = ntxt3 * (jueves7 + sind)
980:    If PAGO_SUS = "Q" Then ntxt3 = ntxt4 * meses / dias_anio : ntxt3 = ntxt3 * 15 / SUES : ntxt3 = ntxt3 * (jueves7 + sind)
990:    If mon_hor = 1 Then Else GoTo 992
991:    If ntxt41 = "G" And Int(ntxt17 + 0.5) <= Int(uma07 * dias_anio / meses + 0.5) Then ntxt8 = 0
992:    If Mid(x4, 260, 1) = "3" Or Mid(x4, 260, 1) = "5" Then ntxt9 = 0
993:    ntxt8 = ntxt8 - ntxt9
9931:   If no_com = 1 Then
        Else
            ' After the subtraction at 993, a negative ntxt8 means the subsidy exceeds the tax. It
            ' is clamped to 0 here, and for codes 4 and 2 at column 260. Code 1 zeroes both tax
            ' and subsidy, and codes 3 and 5 have already dropped the subsidy.
            If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 And ntxt8 < 0 Then ntxt8 = 0
        End If
994:    If Mid(x4, 260, 1) = "4" And ntxt8 < 0 Then ntxt8 = 0
        If Mid(x4, 260, 1) = "4" And mkoX3 - ntxt3 < 0 Then mkoX3 = 0 : ntxt3 = 0
1000:   If Mid(x4, 260, 1) = "1" Then ntxt8 = 0 : mkoX2 = 0
1001:   If Mid(x4, 260, 1) = "2" Then Else GoTo 1010
1002:   If ntxt8 < 0 Then ntxt8 = 0
1010:   If jueves7 = 0 And PTU1 > 0 Then CEROS(ntxt8, mkoX2) Else GoTo 1020
        ' For a PTU movement without days, CEROS receives ntxt8 and mkoX2 first. A zero tax skips
        ' the adjustment, and a PTU with no taxed part (itok1 not positive) zeroes both tax and
        ' subsidy.
        If ntxt8 = 0 Then GoTo 1020
        If itok1 <= 0 Then ntxt8 = 0 : mkoX2 = 0 : GoTo 1020
1011:   If jueves7 = 0 And PTU1 > 0 Then ntxt8 = ntxt8 - (mkoX3 - ntxt9) : mkoX2 = mkoX2 - CTA_SUF : CEROS(ntxt8, mkoX2)
1012:   If jueves7 = 0 And PTU1 > 0 And PAGO_SUS = "S" Then
            ' The salary-only tax net of its subsidy (mkoX3 - ntxt9) is taken out. The rest is
            ' divided by 7 or 15 and multiplied by 365; mode D gets no such scaling.
            ntxt8 = ntxt8 / 7 * 365
            mkoX2 = mkoX2 / 7 * 365
            CEROS(ntxt8, mkoX2)
        Else
1013:       If jueves7 = 0 And PTU1 > 0 And PAGO_SUS = "Q" Then
                ntxt8 = ntxt8 / 15 * 365
                mkoX2 = mkoX2 / 15 * 365
                CEROS(ntxt8, mkoX2)
            End If
        End If
1020:   If jueves7 = 0 And read_3l_txt1 > 0 Then CEROS(ntxt8, mkoX2) Else GoTo 1025
        ' The same sequence runs for aguinaldo, keyed on itok6, its taxed part.
        If ntxt8 = 0 Then GoTo 1025
        If itok6 <= 0 Then ntxt8 = 0 : mkoX2 = 0 : GoTo 1025
1021:   If jueves7 = 0 And read_3l_txt1 > 0 Then ntxt8 = ntxt8 - (mkoX3 - ntxt9) : mkoX2 = mkoX2 - CTA_SUF : CEROS(ntxt8, mkoX2)
1022:   If jueves7 = 0 And read_3l_txt1 > 0 And PAGO_SUS = "S" Then
            ntxt8 = ntxt8 / 7
            ntxt8 = ntxt8 * 365
            mkoX2 = mkoX2 / 7 * 365
            CEROS(ntxt8, mkoX2)
        Else
1023:       If jueves7 = 0 And read_3l_txt1 > 0 And PAGO_SUS = "Q" Then
                ntxt8 = ntxt8 / 15 * 365
                mkoX2 = mkoX2 / 15 * 365
                CEROS(ntxt8, mkoX2)
            End If
        End If
1025:   If no_com = 1 Then
        Else
            ' Without salary but with extras, and with no_com not 1, the next subtraction is
            ' skipped, because that tax was already computed as a difference at 2871.
            If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then GoTo 1031
        End If
1030:   If jueves7 = 0 And (sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + mkoX22 > 0 Or nisr > 0) Then
            ' For a movement with no days, the salary part (mkoX3 - ntxt3) and CTA_SUF are taken
            ' out. The steps from 1031 to 1082 then recompute the IMSS shares on sind, the
            ' vacation days, whenever reparto_utili is above 1, rounding each to hundredths.
            ntxt8 = ntxt8 - (mkoX3 - ntxt3)
            mkoX2 = mkoX2 - CTA_SUF
        End If
1031:   If jueves7 = 0 And D1 > uma * 3 Then Else ext_txt0 = 0 : GoTo 1040
1032:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "S" Then ext_txt9 = Int(D1 * 7 / SUES * sind) - Int(uma * 7 / SUES * sind * 3) : ext_txt9 = Int(ext_txt9 * (per_hasta / 100))
1033:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "D" Then ext_txt9 = Int(D1 * 10 / SUES * sind) - Int(uma * 10 / SUES * sind * 3) : ext_txt9 = Int(ext_txt9 * (per_hasta / 100))
1034:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "Q" Then ext_txt9 = Int(D1 * 15 / SUES * sind) - Int(uma * 15 / SUES * sind * 3) : ext_txt9 = Int(ext_txt9 * (per_hasta / 100))
1040:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "S" Then Ganador = Int(D1 * 7 * 1 / 100 * 0.25 / SUES * sind * 100 + 0.5) / 100
1050:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "D" Then Ganador = Int(D1 * 10 * 1 / 100 * 0.25 / SUES * sind * 100 + 0.5) / 100
1060:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "Q" Then Ganador = Int(D1 * 15 * 1 / 100 * 0.25 / SUES * sind * 100 + 0.5) / 100
1070:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "S" Then inv_vida = Int(D1 * 7 * 0.00625 / SUES * sind * 100 + 0.5) / 100
1071:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "D" Then inv_vida = Int(D1 * 10 * 0.00625 / SUES * sind * 100 + 0.5) / 100
1072:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "Q" Then inv_vida = Int(D1 * 15 * 0.00625 / SUES * sind * 100 + 0.5) / 100
1075:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "S" Then ext_txt7 = Int(D1 * 7 * 0.00375 / SUES * sind * 100 + 0.5) / 100
1076:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "D" Then ext_txt7 = Int(D1 * 10 * 0.00375 / SUES * sind * 100 + 0.5) / 100
1077:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "Q" Then ext_txt7 = Int(D1 * 15 * 0.00375 / SUES * sind * 100 + 0.5) / 100
1080:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "S" Then ext_txt8 = Int(D1 * 7 * 0.01125 / SUES * sind * 100 + 0.5) / 100
1081:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "D" Then ext_txt8 = Int(D1 * 10 * 0.01125 / SUES * sind * 100 + 0.5) / 100
1082:   If jueves7 = 0 And reparto_utili > 1 And PAGO_SUS = "Q" Then ext_txt8 = Int(D1 * 15 * 0.01125 / SUES * sind * 100 + 0.5) / 100
1140:   T1 = Int(sal_base * 0.02 * 100 + 0.5) / 100
        ' T1 and T2 are 2 and 5 percent of sal_base, which is already divided by 100, so they are
        ' in whole units rather than hundredths. They are written to the record at columns 321 and
        ' 329.
        T2 = Int(sal_base * 0.05 * 100 + 0.5) / 100
        If Prima_ant <= uma_tot * 365.25 / 12 Then jueves5 = 0 : T3 = 0
1150:   If PAGO_SUS = "S" Then
            ' Each cap has the same form. A monthly ceiling T4 = uma / 100 x 30 x multiple x rate
            ' is rounded to hundredths, then turned into a period ceiling by / 30 x days x (7, 15
            ' or 10) / SUES. For example, uma 10000 at 25 and 2 percent gives T4 1500, and 6 days
            ' with SUES 6 give 1500 / 30 x 6 x 7 / 6 = 350.
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 0.02 * 100 + 0.5) / 100
            T4 = T4
            If T1 > T4 / 30 * (jueves7 + sind) * (7 / SUES) Then T1 = T4 / 30 * (jueves7 + sind) * (7 / SUES)
        End If
1160:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 0.02 * 100 + 0.5) / 100
            T4 = T4
            If T1 > T4 / 30 * (jueves7 + sind) * (15 / SUES) Then T1 = T4 / 30 * (jueves7 + sind) * (15 / SUES)
        End If
1170:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 0.02 * 100 + 0.5) / 100
            T4 = T4
            If T1 > T4 / 30 * (jueves7 + sind) * (10 / SUES) Then T1 = T4 / 30 * (jueves7 + sind) * (10 / SUES)
        End If
1180:   If PAGO_SUS = "S" Then
            T4 = uma / 100 * 30
            ' For T2, med_previdencial replaces 25 as the uma multiple.
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.05 * 100 + 0.5) / 100
            T4 = T4
            If T2 > T4 / 30 * (jueves7 + sind) * (7 / SUES) Then T2 = T4 / 30 * (jueves7 + sind) * (7 / SUES)
        End If
1190:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.05 * 100 + 0.5) / 100
            T4 = T4
            If T2 > T4 / 30 * (jueves7 + sind) * (15 / SUES) Then T2 = T4 / 30 * (jueves7 + sind) * (15 / SUES)
        End If
1200:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.05 * 100 + 0.5) / 100
            T4 = T4
            If T2 > T4 / 30 * (jueves7 + sind) * (10 / SUES) Then T2 = T4 / 30 * (jueves7 + sind) * (10 / SUES)
        End If
1210:   If PAGO_SUS = "S" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 1 / 100 * 0.25 * 100 + 0.5) / 100
            ' T4 is multiplied by 100 here because Ganador, inv_vida, ext_txt9, ext_txt7 and
            ' ext_txt8 are in hundredths, while T1 and T2 come from sal_base in whole units.
            ' CVE_FED adds days to the ceilings of Ganador and ext_txt7 just as it adds days to
            ' those shares.
            T4 = T4 * 100
            If Ganador > T4 / 30 * (jueves7 + CVE_FED + sind) * (7 / SUES) Then Ganador = T4 / 30 * (jueves7 + CVE_FED + sind) * (7 / SUES)
        End If
1220:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 1 / 100 * 0.25 * 100 + 0.5) / 100
            T4 = T4 * 100
            If Ganador > T4 / 30 * (jueves7 + CVE_FED + sind) * (15 / SUES) Then Ganador = T4 / 30 * (jueves7 + CVE_FED + sind) * (15 / SUES)
        End If
1230:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 1 / 100 * 0.25 * 100 + 0.5) / 100
            T4 = T4 * 100
            If Ganador > T4 / 30 * (jueves7 + CVE_FED + sind) * (10 / SUES) Then Ganador = T4 / 30 * (jueves7 + CVE_FED + sind) * (10 / SUES)
        End If
1240:   If PAGO_SUS = "S" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.00625 * 100 + 0.5) / 100
            T4 = T4 * 100
            If inv_vida > T4 / 30 * (jueves7 + sind) * (7 / SUES) Then inv_vida = T4 / 30 * (jueves7 + sind) * (7 / SUES)
        End If
1250:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.00625 * 100 + 0.5) / 100
            T4 = T4 * 100
            If inv_vida > T4 / 30 * (jueves7 + sind) * (15 / SUES) Then inv_vida = T4 / 30 * (jueves7 + sind) * (15 / SUES)
        End If
1251:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.00625 * 100 + 0.5) / 100
            T4 = T4 * 100
            If inv_vida > T4 / 30 * (jueves7 + sind) * (10 / SUES) Then inv_vida = T4 / 30 * (jueves7 + sind) * (10 / SUES)
        End If
1255:   If PAGO_SUS = "S" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            ' The excess share caps use per_hasta, the same percentage that built ext_txt9.
            T4 = Int(T4 * (per_hasta / 100) * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt9 > T4 / 30 * (jueves7 + sind) * (7 / SUES) Then ext_txt9 = T4 / 30 * (jueves7 + sind) * (7 / SUES)
        End If
1256:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * (per_hasta / 100) * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt9 > T4 / 30 * (jueves7 + sind) * (15 / SUES) Then ext_txt9 = T4 / 30 * (jueves7 + sind) * (15 / SUES)
        End If
1257:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * (per_hasta / 100) * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt9 > T4 / 30 * (jueves7 + sind) * (10 / SUES) Then ext_txt9 = T4 / 30 * (jueves7 + sind) * (10 / SUES)
        End If
1260:   If PAGO_SUS = "S" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 0.00375 * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt7 > T4 / 30 * (jueves7 + CVE_FED + sind) * (7 / SUES) Then ext_txt7 = T4 / 30 * (jueves7 + CVE_FED + sind) * (7 / SUES)
        End If
1261:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 0.00375 * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt7 > T4 / 30 * (jueves7 + CVE_FED + sind) * (15 / SUES) Then ext_txt7 = T4 / 30 * (jueves7 + CVE_FED + sind) * (15 / SUES)
        End If
1262:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * 25
            T4 = Int(T4 * 0.00375 * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt7 > T4 / 30 * (jueves7 + CVE_FED + sind) * (10 / SUES) Then ext_txt7 = T4 / 30 * (jueves7 + CVE_FED + sind) * (10 / SUES)
        End If
1265:   If PAGO_SUS = "S" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.01125 * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt8 > T4 / 30 * (jueves7 + sind) * (7 / SUES) Then ext_txt8 = T4 / 30 * (jueves7 + sind) * (7 / SUES)
        End If
1266:   If PAGO_SUS = "Q" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.01125 * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt8 > T4 / 30 * (jueves7 + sind) * (15 / SUES) Then ext_txt8 = T4 / 30 * (jueves7 + sind) * (15 / SUES)
        End If
1267:   If PAGO_SUS = "D" Then
            T4 = uma / 100 * 30
            T4 = T4 * med_previdencial
            T4 = Int(T4 * 0.01125 * 100 + 0.5) / 100
            T4 = T4 * 100
            If ext_txt8 > T4 / 30 * (jueves7 + sind) * (10 / SUES) Then ext_txt8 = T4 / 30 * (jueves7 + sind) * (10 / SUES)
        End If
1270:   jueves5 = Ganador + inv_vida + ext_txt9 + ext_txt7
        ' From here jueves5 no longer holds the integrated salary. It holds the employee IMSS
        ' total of the 0.25, 0.625, excess and 0.375 shares, while the 1.125 share stays in T3.
        ' Before this, a Prima_ant within the monthly uma_tot limit zeroes both.
        T3 = ext_txt8
        ' chris moves to T5 and is cleared, so the next record starts without it.
        T5 = chris : chris = 0
1271:
1272:
1280:   If Prima_ant <= uma_tot * 365.25 / 12 Then jueves5 = 0 : T3 = 0
        ' Codes 3 and 5 at column 260 skip this check, as do no-day movements with aguinaldo, PTU
        ' or extras. Otherwise ISR is set to 0 when all of these hold: a 2 at column 423, mkoX
        ' within the uma_tot limit, Cordinador at most 9 x clave22, impues_min N and a positive
        ' tax.
        If Mid(x4, 260, 1) = "3" Or Mid(x4, 260, 1) = "5" Then
        Else
            If jueves7 <= 0 And read_3l_txt1 > 0 Then GoTo 1281
            If jueves7 <= 0 And PTU1 > 0 Then GoTo 1281
            If jueves7 = 0 And (sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + mkoX22 > 0 Or nisr > 0) And reparto_utili <= 0 Then GoTo 1281
            If Mid(x4, 423, 1) = "2" And mkoX <= uma_tot * 365.25 / 12 And Cordinador <= 9 * CDbl(clave22) And impues_min = "N" And ntxt8 > 0 Then ntxt8 = 0
        End If
1281:   Cordinador = 0

1290:   If jueves7 = 0 And (sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + mkoX22 > 0 Or nisr > 0) And reparto_utili <= 0 Then jueves5 = 0 : T3 = 0
        ' A movement with only vacation premium and no salary gets no IMSS withholding and no
        ' prima_vac deduction, and its tax is not allowed below 0.
        If K1 = 0 And reparto_utili - ahorro1 = 0 And ahorro1 > 0 Then jueves5 = 0 : T3 = 0 : prima_vac = 0
        If K1 = 0 And reparto_utili - ahorro1 = 0 And ahorro1 > 0 And ntxt8 < 0 Then ntxt8 = 0

1300:   nisr = Int(nisr + T5 + 0.5)
1320:   T1 = Int(T1 * oxoxo1 * 100 + 0.5) / 100
        ' T1 and T2 are in whole units, so this rounding keeps two decimals.
        T2 = Int(T2 * oxoxo1 * 100 + 0.5) / 100
1330:   T9 = Int(T9 + 0.5)
1340:   jueves5 = Int(jueves5 * oxoxo1 + 0.5)
        If ntxt8 < 0 Then Else ntxt8 = Int(ntxt8 * oxoxo + 0.5) : GoTo 1346
1345:   ntxt8 = Int(ntxt8 * oxoxo + 0.5)
1346:   ntxt = Int(ntxt + 0.5)
        ' ntxt1, ntxt2 and subsidio still hold the salary-only lookup from 3400 and 3431, so this
        ' block shows the tax on salary alone. ntxt8 is already the tax for the period.
        mkoX2 = Int(mkoX2 * oxoxo + 0.5)
        Compa111 = ntxt1 / 100
        pinal = 12
        ' NUMEROS takes the value in Compa111 and a width in pinal and leaves the text to print in
        ' Compa110. That text is copied out before the next call reuses Compa110.
        NUMEROS(Compa110, Compa111, pinal)
        Compa109 = Compa110
        Compa111 = ntxt2 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa108 = Compa110
        Compa111 = (ntxt2 + ntxt1) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa107 = Compa110
        Compa111 = subsidio / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa102 = Compa110
        Compa111 = ntxt8 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa103 = Compa110
        ' A negative value gets its first character overwritten with a minus sign.
        If ntxt8 < 0 Then Mid(Compa103, 1, 1) = "-"
        ' VP is the tax minus the subsidy, both read back from their formatted text with Val.
        Compa101 = Val(Compa107) - Val(Compa100) - Val(Compa102)
        Compa111 = Compa101
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        VP = Compa110
        If Compa101 < 0 Then Mid(VP, 1, 1) = "-"
        ' Each line first moves ya down by one line height, then draws at x_texto.
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "CUOTA FIJA                " & Compa109, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "EXEDENTE                  " & Compa108, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "TOTAL IMPUESTO                                    " & Compa107, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "- Subsidio P/ Empleo                              " & Compa102, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "ISR  A PAGAR SOLO POR Sueldo                                  " & VP, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa, espaciado, Brushes.Black, x_texto, ya)
        ' The formula line depends on the case: aguinaldo or PTU without salary, extras without
        ' salary with or without no_com 1, or the normal prorated case. All of them continue at
        ' 1348.
        If K1 = 0 And read_3l_txt1 + PTU1 > 0 Then GoTo 13491
        If K1 = 0 And no_com = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt > 0 Then GoTo 1347
        If K1 = 0 And no_com = 1 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt > 0 Then GoTo 1349
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FORMULA    IMPUESTO TOTAL X 12 / " & Str(dias_anio) & " X (" & Str(jueves7 + caps) & " X (" & Str(Compa220) & "/" & Str(SUES) & "))", espaciado, Brushes.Black, x_texto, ya)
        GoTo 1348
1347:   ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FORMULA                   IMPUESTO TOTAL - IMPUESTO POR Sueldo", espaciado, Brushes.Black, x_texto, ya)
        GoTo 1348
1349:   ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FORMULA  IMPUESTO TOTAL-IMPUESTO POR Sueldo X 12 / " & Str(dias_anio) & " X (" & Str(jueves7 + caps) & " X (" & Str(Compa220) & "/" & Str(SUES) & "))", espaciado, Brushes.Black, x_texto, ya)
        GoTo 1348
13491:  ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FORMULA  IMPUESTO TOTAL-IMPUESTO POR Sueldo X 12 ", espaciado, Brushes.Black, x_texto, ya)
1348:   ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "ISR  A PAGAR POR PERIODO                                      " & Compa103, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "                                                              ============", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa, espaciado, Brushes.Black, x_texto, ya)
        ' The IMSS shares are divided by 100 only for formatting; the variables stay in
        ' hundredths.
        Compa111 = Ganador / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa118 = Compa110
        Compa111 = inv_vida / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa119 = Compa110
        Compa111 = ext_txt9 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa104 = Compa110
        Compa111 = ext_txt7 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa106 = Compa110
        Compa111 = ext_txt8 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa105 = Compa110
        ' The total withheld is jueves5 plus T3, that is the four shares plus the 1.125 percent
        ' share.
        Compa111 = (jueves5 + T3) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa114 = Compa110
        Compa111 = jueves5 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa115 = Compa110
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "CALCULO DE RETENCION DE IMSS", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & " .25 %   PRESTACIONES EN DINERO       " & Compa118, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & " .625 %  INVALIDEZ Y VIDA             " & Compa119, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        ' The excess line prints per_hasta as its rate.
        e1.Graphics.DrawString(spaces & espa & Str(per_hasta) & " %   EXEDENTE 3 SALARIOS MINIMOS  " & Compa104, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & " .375 %  GASTOS MEDICOS PENSIONADOS   " & Compa106 & Compa115, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & " 1.125 % CESANTIA Y VEJEZ             " & Compa105, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "                                      ============", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "         TOTAL IMSS RETENIDO          " & Compa114, espaciado, Brushes.Black, x_texto, ya)
1350:   TT1 = Int(TT1 + 0.5)
        ' These values are rounded to whole hundredths before they enter T9 and the net amount.
        ntxt21 = Int(ntxt21 + 0.5)
1360:   prima_vac = Int(prima_vac + 0.5)
        gan_txt2 = Int(gan_txt2 + 0.5)
1370:   T5 = Int(T5 + 0.5)
        mkoX22 = Int(mkoX22 + 0.5)
        chris3 = Int(chris3 + 0.5)
        T3 = Int(T3 * oxoxo1 + 0.5)
1380:   T9 = T9 + T5 + chris3 + mkoX22 + tx_x
1420:   T9 = T9 - K1
1421:   K1 = Int(K1 * oxoxo + 0.5)
        ' With oxoxo at 1, K1 and sa_u are only rounded here, and subtracting then adding K1
        ' leaves T9 as it was apart from that rounding. T9 holds the incomes summed at 2170 plus
        ' T5, chris3, mkoX22 and tx_x.
        sa_u = Int(sa_u * oxoxo + 0.5)
        T9 = T9 + K1
1430:   gan_txt2 = T9 - (jueves5 + ntxt8 + ntxt + ntxt21 + ntxt22 + T3 + ntxt7 + banco_nac + altas + prima_vac + infonavit + gratifica)
1440:   If Resta_faltas = 0 Or Resta_faltas = 3 Then ntxt6 = Int(gan_txt2 * (TT1 / 10000) + 0.5)
        ' gan_txt2 is T9 minus the IMSS, the ISR, the other withholdings, altas and prima_vac.
        ' When Resta_faltas is 0 or 3, ntxt6 becomes TT1 / 10000 of it: 100000 with TT1 500 gives
        ' 5000. TT1 then carries that amount.
        TT1 = ntxt6
        gan_txt2 = gan_txt2 - TT1
1441:   D1 = O2
        ' The salary names borrowed by the IMSS steps get the daily and integrated salaries back
        ' from O1 and O2, so the stored fields and the next movement see the read values.
        D2 = O1
        D3 = O2
        U3 = O2
        jueves6 = O1
1540:   UU8 = 3
        ' NUMEROS2 formats the results for storage, at width 12 for the main amounts and 8 for the
        ' rest. T1 and T2 are passed without / 100 because they are already in whole units.
        Compa111 = K1 / 100
        pinal = 12
        NUMEROS2(Compa110, Compa111, pinal)
        Compa37 = Compa110
        Compa111 = jueves5 / 100
        pinal = 12
        NUMEROS2(Compa110, Compa111, pinal)
        Compa36 = Compa110
        Compa111 = ntxt8 / 100
        pinal = 12
        NUMEROS2(Compa110, Compa111, pinal)
        Compa35 = Compa110
        Compa111 = nisr / 100
        pinal = 12
        NUMEROS2(Compa110, Compa111, pinal)
        nisr_txt = Compa110
        Compa111 = prima_vac / 100
        pinal = 12
        NUMEROS2(Compa110, Compa111, pinal)
        Compa29 = Compa110
        Compa111 = mkoX22 / 100
        pinal = 12
        NUMEROS2(Compa110, Compa111, pinal)
        Compa28 = Compa110
        Compa111 = altas / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa26 = Compa110
        Compa111 = ntxt21 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa25 = Compa110
        Compa111 = T1
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa24 = Compa110
        Compa111 = T2
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa23 = Compa110
        Compa111 = mkoX2 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa22 = Compa110
        Compa111 = T3 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa21 = Compa110
        Compa111 = D2 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa20 = Compa110
        Compa111 = D3 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa19 = Compa110
        Compa111 = D4 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa18 = Compa110
        Compa111 = TT1 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa17 = Compa110
        Compa111 = ntxt26 / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa16 = Compa110
        Compa111 = sa_u / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa15 = Compa110
        Compa111 = NUE / 100
        pinal = 8
        NUMEROS2(Compa110, Compa111, pinal)
        Compa14 = Compa110

1600:   Mid(x42, 119, 12) = Compa37
        ' The formatted results overwrite fixed columns of the movement buffer x42. A Mid
        ' assignment replaces no more characters than the slot holds, so the widths above must
        ' match the 12- and 8-character slots.
        Mid(x42, 143, 12) = Compa36
        Mid(x42, 131, 12) = Compa35
        Mid(x42, 179, 12) = nisr_txt
1610:   Mid(x42, 167, 12) = Compa29
        Mid(x42, 289, 8) = Compa26
        Mid(x42, 353, 8) = Compa25
1620:   Mid(x42, 321, 8) = Compa24
        Mid(x42, 329, 8) = Compa23
        Mid(x42, 361, 8) = Compa21
1630:   Mid(x42, 297, 8) = Compa20
        Mid(x42, 305, 8) = Compa19
        Mid(x42, 313, 8) = Compa18
        Mid(x42, 417, 8) = Compa17
        Mid(x42, 457, 8) = Compa15
        Mid(x42, 213, 8) = Compa14
1640:
1650:   If marca = 1 Then GoTo 680
1660:
1670:   x41 = x4
        ' x41 takes a copy of x4, and LSet writes it back padded or cut to the buffer length.
        x4 = LSet(x41, Len(x4))
        kofafa = 0
1680:
1690:   exento_pv = 0 : exento_agu = 0 : exento_ptu = 0 : acum_pv = 0 : acum_agu = 0 : acum_ptu = 0 : aguinaldo_tot = 0 : ptu_tot = 0 : sa_u = 0
        ' The per-employee accumulators are cleared before the next master or movement, so amounts
        ' from this employee do not flow into the next calculation. acum_uu grows by UU8 on each
        ' pass.
        prima_vac_grav = 0 : sueldo_fal = 0 : ptu_grav = 0 : aguinaldo_grav = 0 : prima_dom_grav = 0 : vacaciones = 0 : dominic_vale = 0 : ptu_grav = 0 : mkoX2 = 0
        bono_puntua = 0 : TASA1 = 0 : TASA2 = 0 : Millas = 0 : chris3 = 0 : prima_vac_grav = 0 : prima_dom_grav = 0 : prima_vac = 0 : ntxt8 = 0
        vacaciones = 0 : total_grav = 0 : aguinaldo_grav = 0 : itok6 = 0 : ptu_grav = 0 : itok1 = 0 : sueldo_fal = 0 : sind = 0 : caps = 0 : Cya = 0 : CIN = 0
1700:   exento_pv = 0 : exento_agu = 0 : exento_ptu = 0 : acum_pv = 0 : acum_agu = 0 : acum_ptu = 0 : aguinaldo_tot = 0 : ptu_tot = 0 : sa_u = 0
        prima_vac_grav = 0 : sueldo_fal = 0 : ptu_grav = 0 : aguinaldo_grav = 0 : prima_dom_grav = 0 : vacaciones = 0 : chris3 = 0 : dominic_vale = 0 : prima_vac = 0
        ntxt8 = 0 : mkoX2 = 0 : ntxt16 = 0 : acum_uu = acum_uu + UU8 : Cya = 0 : CIN = 0
1710:   If IMPR = 1 Then IMPR = 0 : GoTo 680
1720:   exento_pv = 0 : exento_agu = 0 : exento_ptu = 0 : acum_pv = 0 : acum_agu = 0 : acum_ptu = 0 : aguinaldo_tot = 0 : ptu_tot = 0 : sa_u = 0
        prima_vac_grav = 0 : sueldo_fal = 0 : ptu_grav = 0 : aguinaldo_grav = 0 : prima_dom_grav = 0 : vacaciones = 0 : dominic_vale = 0 : ptu_grav = 0 : mkoX2 = 0
        bono_puntua = 0 : TASA1 = 0 : TASA2 = 0 : Millas = 0 : chris3 = 0 : prima_vac_grav = 0 : prima_dom_grav = 0 : prima_vac = 0 : ntxt8 = 0
        vacaciones = 0 : total_grav = 0 : aguinaldo_grav = 0 : itok6 = 0 : ptu_grav = 0 : itok1 = 0 : sueldo_fal = 0 : sind = 0 : caps = 0 : Cya = 0 : CIN = 0
        ' No movement matched this master, so the next master is read and compared again at 710.
        ACUM1 = ACUM1 + 1
        GoTo 710
1750:
1760:   jueves7 = Val(prima_txt)
1780:   K1 = Val(prima_txt) * jueves6
        ' nisr_txt was made from nisr with Str, so this gives back the same value. The overtime
        ' split at 1982 reassigns nisr.
        nisr = Val(nisr_txt)
        ' K1 starts as days worked x daily salary.
        sueldo_ext = K1
1790:   If PAGO_SUS = "S" Then dias_calc = dias_anio : GoTo 1820
1800:   If PAGO_SUS = "D" Then dias_calc = dias_anio : GoTo 1900
1810:   If PAGO_SUS = "Q" Then dias_calc = dias_anio : GoTo 1900
1820:
1830:   DD1 = CStr(Val(DD1))
        ' The pay is spread over the day code DD1 and the remaining days up to 7 are added. With
        ' DD1 06 and K1 120000, sueldo_ext is 120000 / 6 x 1 = 20000 and K1 becomes 140000.
        sueldo_ext = sueldo_ext / CDbl(DD1)
        dias_rest = 7 - CDbl(DD1)
        sueldo_ext = sueldo_ext * dias_rest
1840:   If SUES = 6 Then sa_u = sueldo_ext
        ' sa_u ends up as one day of that added pay. For SUES 5, sueldo_ext covers 2 days and is
        ' halved, and so on up to 6 days for SUES 1.
        If SUES = 5 Then sa_u = sueldo_ext / 2
        If SUES = 4 Then sa_u = sueldo_ext / 3
        If SUES = 3 Then sa_u = sueldo_ext / 4
        If SUES = 2 Then sa_u = sueldo_ext / 5
        If SUES = 1 Then sa_u = sueldo_ext / 6
1850:   K1 = Int(K1 + sueldo_ext)
1890:   GoTo 1930
1900:   If PAGO_SUS = "D" Then
            ' Modes D and Q fill the period up to 10 or 15 days the same way; Q with DD1 13 adds
            ' two days of K1 / 13.
            DD1 = CStr(Val(DD1))
            sueldo_ext = sueldo_ext / CDbl(DD1)
            dias_rest = 10 - CDbl(DD1)
            sueldo_ext = sueldo_ext * dias_rest
        Else
1910:       DD1 = CStr(Val(DD1))
            sueldo_ext = sueldo_ext / CDbl(DD1)
            dias_rest = 15 - CDbl(DD1)
            sueldo_ext = sueldo_ext * dias_rest
        End If
1920:   K1 = Int(K1 + sueldo_ext)
1930:   premio_asi = P1
2040:   If quincena_flag = 1 And past1 = 32 Then pago_extra = jueves6 * (mostrar0 + 0.2)
2050:   If quincena_flag = 1 And past = 15 Then pago_extra = 0
2060:   If quincena_flag = 0 And past1 = 32 Then pago_extra = jueves6 * mostrar0
2070:   If PAGO_SUS = "S" Then
            pago_extra = (Val(dias_pago) - semanas) * 7 * jueves6
        Else
            pago_extra = (Val(dias_pago) - semanas) * 15 * jueves6
        End If
2080:   If ntxt40 = "0" And ntxt10 > 0 Then
            ' In mode 0 with a value, ntxt10 is a fixed premium scaled to hundredths. Mode 1 takes
            ' ntxt10 / 100 as the rate and clears the fixed part, and no days means no premium.
            ' Mode S then computes base x (7 - (SUES - days)) x rate, so SUES 6 with 6 days counts
            ' 7. Modes D and Q scale the base by 10 or 15 over SUES first.
            porc_vac = 0
            ntxt10 = ntxt10 * 100
        Else
2090:       If ntxt40 = "1" And ntxt10 > 0 Then porc_vac = ntxt10 / 100 : ntxt10 = 0 : GoTo 2110
        End If
2100:   If ntxt40 = "0" And ntxt10 = 0 Then prima_vac = 0 : GoTo 2160
2110:   base_vac = jueves5
2111:   If jueves7 = 0 Then prima_vac = 0 : GoTo 2161
2120:   If PAGO_SUS = "S" And jueves7 > 0 Then prima_vac = Int(base_vac * (7 - (SUES - jueves7)) * porc_vac + 0.5) : GoTo 2160
2121:   If PAGO_SUS = "S" And jueves7 = 0 Then prima_vac = 0 : GoTo 2160
2130:   If PAGO_SUS = "D" Then base_vac = base_vac * 10 / SUES
2140:   If PAGO_SUS = "Q" Then base_vac = base_vac * 15 / SUES
2150:   prima_vac = Int(base_vac * jueves7 * porc_vac * 100 + 0.5) / 100
2160:   prima_vac = prima_vac + ntxt10
2161:   If ASI <= 0 Then GoTo 2170
2162:   If Mid(x4, 276, 1) = "0" Then Else GoTo 2170
2165:   If PAGO_SUS = "S" Then mkoX22 = ASI * 7 / SUES * jueves7 - K1
2166:   If PAGO_SUS = "D" Then mkoX22 = ASI * 10 / SUES * jueves7 - K1
2167:   If PAGO_SUS = "Q" Then mkoX22 = ASI * 15 / SUES * jueves7 - K1
2170:   T9 = K1 + nisr + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + reparto_utili + read_3l_txt1 + ntxt5 + PTU1
        ' T9 is the gross income of the period. When column 267 is positive and column 276 is 0,
        ' mkoX22 is that daily amount over the period days minus K1. Unless gra_ex is S, a nonzero
        ' mkoX22 is then tested: only when the yearly estimate ER exceeds uma07 x 7 x 365 does the
        ' part above H3 become taxed as x332, which is never negative.
        If gra_ex = "S" Then
        Else
            If mkoX22 = 0 Then
                x332 = 0
            Else
                If SUES >= 1 And SUES <= 6 Then DIAS_COM = 7 Else DIAS_COM = SUES
                dias_agui = jueves6 * 15
                tope_anual = uma07 * 7 * 365
                If jueves7 = 0 Then N1 = 6 Else N1 = jueves7
                If PAGO_SUS = "S" Then H3 = uma07 * 7 / SUES * N1
                If PAGO_SUS = "D" Then H3 = uma07 * 10 / SUES * N1
                If PAGO_SUS = "Q" Then H3 = uma07 * 15 / SUES * N1
                If PAGO_SUS = "S" Then H4 = jueves6 * 7 / SUES * N1
                If PAGO_SUS = "D" Then H4 = jueves6 * 10 / SUES * N1
                If PAGO_SUS = "Q" Then H4 = jueves6 * 15 / SUES * N1
                If sue_txt2 = "DESPENSA:" Then
                    ' With the label DESPENSA:, the extra is turned to 7 days by / 30.4 x 7, and
                    ' H3 becomes uma07 x 30.4.
                    FFF = mkoX22 / 30.4 * 7
                Else
                    FFF = mkoX22
                End If
                If sue_txt2 = "DESPENSA:" Then H3 = uma07 * 30.4
                XX5 = H4 + nisr + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + reparto_utili + ntxt5 + PTU1 + FFF
                ' ER annualizes the period income over DIAS_COM days and adds 15 days of daily
                ' salary. DIAS_COM is 7 for SUES 1 to 6 and SUES itself otherwise.
                ER = XX5 / DIAS_COM * 365 + dias_agui
                If ER > tope_anual Then x332 = mkoX22 - H3 Else x332 = 0
                If x332 < 0 Then x332 = 0
            End If
        End If
2180:   If ntxt40 = "5" Then prima_vac = Int((T9 - nisr) * 17 / 100)
2190:   If ntxt40 = "6" Then prima_vac = Int((T9 - nisr) * 19 / 100)
2200:   If ntxt40 = "7" Then prima_vac = Int((T9 - nisr) * 21 / 100)
2210:   If ntxt40 = "8" Then prima_vac = Int((T9 - nisr) * 20 / 100)
2220:   If PAGO_SUS = "S" Then DD12 = SUES : GoTo 2280
2230:   If PAGO_SUS = "D" Then DD12 = SUES : GoTo 2280
2240:   If PAGO_SUS = "Q" Then DD12 = SUES
2250:   If ntxt41 = "P" Or ntxt41 = "G" Then Else GoTo 2270
2260:   If jueves7 < 13 Then DD12 = jueves7 Else DD12 = 15.2 : GoTo 2290
2270:   DD12 = Val(prima_txt)
        ' Codes 5 to 8 in ntxt40, just above, replace prima_vac with 17, 19, 21 or 20 percent of
        ' T9 without nisr.
        GoTo 2290
2280:   DD12 = Val(prima_txt)
2290:   '*****CUANTOS DÌAS TRABAJADOS****************************************
        ' Whichever branch ran above, DD12 ends as the days worked from the movement. When column
        ' 275 is 1, altas is then uma_sind percent of one of three bases: K1 plus imp_tot without
        ' aguinaldo plus nisr and chris (mode 1), the same plus mkoX22 (mode 2), or K1 alone (mode
        ' 3). For example, K1 140000 at 2 percent in mode 3 gives 2800.
        DD12 = Val(prima_txt)
2291:   If p2 = "1" And por_sind = 1 Then altas = (K1 + (imp_tot - read_3l_txt1) + nisr + chris) * (uma_sind / 100) : altas = Int(altas * 100 + 0.5) / 100
2292:   If p2 = "1" And por_sind = 2 Then altas = (K1 + (imp_tot - read_3l_txt1) + nisr + chris + mkoX22) * (uma_sind / 100) : altas = Int(altas * 100 + 0.5) / 100
2293:   If p2 = "1" And por_sind = 3 Then altas = K1 * (uma_sind / 100) : altas = Int(altas * 100 + 0.5) / 100
2303:   If dar > uma * 3 Then Else ext_txt9 = 0 : GoTo 2309
2304:   If PAGO_SUS = "S" Then ext_txt9 = Int(jueves5 * 7 / SUES * DD12) - Int(uma * 7 / SUES * DD12 * 3) : ext_txt9 = Int(ext_txt9 * (per_hasta / 100) + 0.5)
2305:   If PAGO_SUS = "D" Then ext_txt9 = Int(jueves5 * 10 / SUES * DD12) - Int(uma * 10 / SUES * DD12 * 3) : ext_txt9 = Int(ext_txt9 * (per_hasta / 100) + 0.5)
2306:   If PAGO_SUS = "Q" Then ext_txt9 = Int(jueves5 * 15 / SUES * DD12) - Int(uma * 15 / SUES * DD12 * 3) : ext_txt9 = Int(ext_txt9 * (per_hasta / 100) + 0.5)
2307:   If ext_txt9 < 0 Then ext_txt9 = 0
2309:   If PAGO_SUS = "S" Then Ganador = Int(jueves5 * 7 * 1 / 100 * 0.25 / SUES * (DD12 + CVE_FED) + 0.5) : sal_base = Int(D1 * (7 / SUES) * DD12) / 100
2310:   If PAGO_SUS = "D" Then Ganador = Int(jueves5 * 10 * 1 / 100 * 0.25 / SUES * (DD12 + CVE_FED) + 0.5) : sal_base = Int(D1 * (10 / SUES) * DD12) / 100
2320:   If PAGO_SUS = "Q" Then Ganador = Int(jueves5 * 15 * 1 / 100 * 0.25 / SUES * (DD12 + CVE_FED) + 0.5) : sal_base = Int(D1 * (15 / SUES) * DD12) / 100
2330:   If PAGO_SUS = "S" Then inv_vida = Int(jueves5 * 7 * 0.00625 / SUES * DD12 + 0.5)
2340:   If PAGO_SUS = "D" Then inv_vida = Int(jueves5 * 10 * 0.00625 / SUES * DD12 + 0.5)
2350:   If PAGO_SUS = "Q" Then inv_vida = Int(jueves5 * 15 * 0.00625 / SUES * DD12 + 0.5)
2351:   If PAGO_SUS = "S" Then ext_txt7 = Int(jueves5 * 7 * 0.00375 / SUES * (DD12 + CVE_FED) + 0.5)
2352:   If PAGO_SUS = "D" Then ext_txt7 = Int(jueves5 * 10 * 0.00375 / SUES * (DD12 + CVE_FED) + 0.5)
2353:   If PAGO_SUS = "Q" Then ext_txt7 = Int(jueves5 * 15 * 0.00375 / SUES * (DD12 + CVE_FED) + 0.5)
2354:   If PAGO_SUS = "S" Then ext_txt8 = Int(jueves5 * 7 * 0.01125 / SUES * DD12 + 0.5)
2355:   If PAGO_SUS = "D" Then ext_txt8 = Int(jueves5 * 10 * 0.01125 / SUES * DD12 + 0.5)
2356:   If PAGO_SUS = "Q" Then ext_txt8 = Int(jueves5 * 15 * 0.01125 / SUES * DD12 + 0.5)
2360:   If Val(prima_txt) < 1 Then jueves5 = 0 : T3 = 0
2370:   If oxo3 = 1 Then
            ' The IMSS shares above use the capped integrated salary over DD12 days x 7, 10 or 15
            ' / SUES, at 0.25 percent (plus CVE_FED days), 0.625, 0.375 (plus CVE_FED days) and
            ' 1.125 percent. Above 3 x uma, per_hasta percent applies to the excess. For example,
            ' 30000 in mode S with SUES 6, 6 days and CVE_FED 0 gives Int(30000 x 7 x 0.0025 +
            ' 0.5) = 525.
            aguinaldo_prop = uma07 * 15
            aguinaldo_prop = aguinaldo_prop / 12
        Else
            aguinaldo_prop = 0
        End If
2380:   If GANA = 1 Then QACUM1 = 1 : jueves5 = 0 : T3 = 0 : GoTo 900
2390:
2400:   tope_exento = uma07 * 30.4 + aguinaldo_prop
2410:   If gra_ex = "S" Then
        Else
            ' The aguinaldo exemption is 30 days of uma07 less what NOM showed as already paid,
            ' and never below 0. Since jueves6 x (read_3l_txt1 / O1) equals the aguinaldo itself,
            ' the taxed part is aguinaldo minus the exemption. itok6 keeps that whole amount, and
            ' its daily share / 365 goes to CEROS1 with the mode.
            exento_agu = uma07 * 30 - acum_agu
            If exento_agu < 0 Then exento_agu = 0
            If read_3l_txt1 > 0 Then
                O11 = read_3l_txt1 / O1
                aguinaldo_grav = jueves6 * O11 - exento_agu
                aguinaldo_tot = aguinaldo_grav
                itok6 = aguinaldo_grav
                aguinaldo_grav = aguinaldo_grav / 365
                CEROS1(PAGO_SUS, aguinaldo_grav)
            End If
            If read_3l_txt1 > 0 Then
                O10 = aguinaldo_grav
            Else
                O10 = 0
            End If
            If O10 <= 0 Then O10 = 0
            If aguinaldo_tot <= 0 Then aguinaldo_tot = 0
            GoTo 2420
        End If
2411:   If read_3l_txt1 > 0 Then
            ' With gra_ex S the whole aguinaldo is taxed.
            O11 = read_3l_txt1 / O1
            aguinaldo_tot = aguinaldo_grav
            aguinaldo_grav = jueves6 * O11
            itok6 = aguinaldo_grav
            aguinaldo_grav = aguinaldo_grav / 365
            CEROS1(PAGO_SUS, aguinaldo_grav)
        End If
        If read_3l_txt1 > 0 Then
            O10 = aguinaldo_grav
        Else
            O10 = 0
        End If
        If O10 <= 0 Then O10 = 0
        If aguinaldo_tot <= 0 Then aguinaldo_tot = 0
2420:   If gra_ex = "S" Then
            prima_vac_grav = ahorro1
        Else
            ' The vacation premium exemption is 15 days of uma07 less what was already paid; only
            ' the excess of ahorro1 is taxed.
            exento_pv = uma07 * 15 - acum_pv
            If exento_pv < 0 Then exento_pv = 0
            If ahorro1 > 0 Then prima_vac_grav = ahorro1 - exento_pv
        End If
2430:   If prima_vac_grav <= 0 Then prima_vac_grav = 0
        dom_ext2 = dom_ext_txt
2440:   If gra_ex = "S" Then
            prima_dom_grav = ntxt5
        Else
            ' The Sunday premium exemption counts how many times 25 percent of the daily salary
            ' fits in ntxt5 and allows that many uma07. With ntxt5 10000 and a daily salary of
            ' 20000 the count is 2, so 2 x uma07 is exempt.
            factor_dom = ntxt5 / 0.25 / jueves6
            exento_dom = uma07 * factor_dom
            If ntxt5 > 0 Then prima_dom_grav = ntxt5 - exento_dom
        End If
2450:   If prima_dom_grav <= 0 Then prima_dom_grav = 0
2460:   If gra_ex = "S" Then
        Else
            ' The PTU exemption is 15 days of uma07 less PTU already paid. The taxed rest goes to
            ' itok1, and its daily share goes to CEROS2.
            exento_ptu = uma07 * 15 - acum_ptu
            If exento_ptu < 0 Then exento_ptu = 0
            If PTU1 > 0 Then
                ptu_grav = PTU1 - exento_ptu
                ptu_tot = ptu_grav
                itok1 = ptu_grav
                ptu_grav = ptu_grav / 365
                CEROS2(PAGO_SUS, ptu_grav)
            End If
            If PTU1 > 0 Then
                ptu_dia = ptu_grav
            Else
                ptu_dia = 0
            End If
            If ptu_dia <= 0 Then ptu_dia = 0
            If ptu_tot <= 0 Then ptu_tot = 0
            GoTo 2490
        End If
24601:  If PTU1 > 0 Then
            ' With gra_ex S the whole PTU is taxed.
            ptu_grav = PTU1
            ptu_tot = ptu_grav
            itok1 = ptu_grav
            ptu_grav = ptu_grav / 365
            CEROS2(PAGO_SUS, ptu_grav)
        End If
        If PTU1 > 0 Then
            ptu_dia = ptu_grav
        Else
            ptu_dia = 0
        End If
        If ptu_dia <= 0 Then ptu_dia = 0
        If ptu_tot <= 0 Then ptu_tot = 0
2490:   If gra_ex = "S" Then
        Else
            ' From here ptu_grav is reused. If any extra is present, it becomes their sum, and
            ' itok1 follows it. When gra_ex is not S and gen_pre is 2, that sum leaves out
            ' bono_puntua and dom_ext2.
            If gen_pre = 2 Then Else GoTo 2492
2491:       If sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic > 0 Then ptu_grav = sal_integ + dominic_vale + prima_antic : itok1 = ptu_grav : GoTo 2500
        End If
2492:   If sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic > 0 Then ptu_grav = sal_integ + bono_puntua + dominic_vale + dom_ext2 + prima_antic : itok1 = ptu_grav
2500:   If ptu_grav <= 0 Then
            ' A non-positive ptu_grav is cleared together with itok1, so later tests see no PTU to
            ' tax.
            ptu_grav = 0
            itok1 = 0
            tope_ptu = sal_integ
        Else
            tope_ptu = tope_exento / 2
        End If
2510:   If aguinaldo_grav <= 0 Then
            aguinaldo_grav = 0
            itok6 = 0
            tope_agu = read_3l_txt1
        Else
            tope_agu = tope_exento
        End If
2520:   If jueves7 = 0 And sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + PTU1 + mkoX22 = 0 And read_3l_txt1 = 0 And nisr = 0 And reparto_utili = 0 And ahorro1 = 0 Then QACUM1 = 1 : GoTo 900
2530:   If reparto_utili - ahorro1 > 1 And PAGO_SUS = "S" Then
            ' Before this, a movement with no days and nothing at all to pay goes straight to 900.
            ' Here the vacation pay over one period's pay gives sind: 46666 over Int(20000 x 7 /
            ' 6) = 23333 is about 2. vacaciones is then rebuilt as daily x 7 / SUES x sind, and
            ' caps copies sind.
            vacaciones = reparto_utili - ahorro1
            sind = (reparto_utili - ahorro1) / Int(O1 * 7 / SUES)
            vacaciones = jueves6 * 7 / SUES * sind
            caps = sind
        Else
            sind = 0
2540:       If reparto_utili - ahorro1 > 1 And PAGO_SUS = "Q" Then
                vacaciones = reparto_utili - ahorro1
                sind = (reparto_utili - ahorro1) / Int(O1 * 15 / SUES)
                vacaciones = jueves6 * 15 / SUES * sind
                caps = sind
            Else
                sind = 0
2550:           If reparto_utili - ahorro1 > 1 And PAGO_SUS = "D" Then
                    vacaciones = reparto_utili - ahorro1
                    sind = (reparto_utili - ahorro1) / Int(O1 * 10 / SUES)
                    vacaciones = jueves6 * 10 / SUES * sind
                    caps = sind
                End If
            End If
        End If
2560:   If gra_ex = "S" Then
            prima_vac_grav = ahorro1
        Else
            exento_pv = uma07 * 15 - acum_pv
            If exento_pv < 0 Then exento_pv = 0
            If ahorro1 > 0 Then prima_vac_grav = ahorro1 - exento_pv
        End If
2561:   If prima_vac_grav <= 0 Then prima_vac_grav = 0
2562:   If K1 = 0 And reparto_utili - ahorro1 > 1 Then caps = sind Else caps = 0 : sind = 0 : GoTo 2630
2563:   If PAGO_SUS = "S" Then Cya = caps / SUES Else GoTo 2570
        ' caps and sind survive only when K1 is 0 and vacation pay is present; otherwise both are
        ' cleared. In mode S, Cya = caps / SUES, and the date routine at 6799 returns at 2564 with
        ' dia_sem, the weekday of the date in Compa11.
        GoTo 6799
2564:   If dia_sem = per_desde Then
            ' When the weekday differs from per_desde, CIN is 1 and a whole Cya drops by 1, so the
            ' premium counts caps + Int(Cya - CIN) days. For caps 12 with SUES 6, Cya is 2: a
            ' matching weekday adds 2 days and a differing one adds 0. Modes D and Q add nothing
            ' beyond caps.
            CIN = 0
        Else
            CIN = 1
            If Cya = Int(Cya) Then Cya = Cya - 1
        End If
2570:   prima_vac = Int(base_vac * (caps + Int(Cya - CIN)) * porc_vac * 100 + 0.5) / 100
2580:   If ntxt40 = "0" And ntxt10 > 0 Then prima_vac = ntxt10
2590:   If ntxt40 = "0" And ntxt10 = 0 Then prima_vac = 0
2600:   If PAGO_SUS = "S" Then sal_base = D1 * 7 / SUES * sind / 100
2610:   If PAGO_SUS = "D" Then sal_base = D1 * 10 / SUES * sind / 100
2620:   If PAGO_SUS = "Q" Then sal_base = D1 * 15 / SUES * sind / 100
2630:   If K1 = 0 And reparto_utili - ahorro1 = 0 And ahorro1 > 0 Then sind = 0.001 : caps = sind
1931:   If dominic_vale > 0 Then premio_fijo = 800
        ' Just above, a movement with only vacation premium sets sind to 0.001 so that jueves7 +
        ' caps is not 0 where base_grav divides by it. premio_fijo becomes 800 once dominic_vale
        ' is positive and adds to Cordinador along with the two hour fields.
        Cordinador = (premio_fijo + Val(nisr_txt) + Val(ntxt15_txt)) / 100
        ' dominic_vale is taken out of ptu_grav here and added back at 2635, after the overtime
        ' split may have reduced it by chris3.
        ptu_grav = ptu_grav - dominic_vale
        If jueves7 <= 0 And reparto_utili > 0 Then vac_sal = vacaciones Else vac_sal = 0
        ' DDD1 is the number of days paid, or 1 when there are none, so the next divisions are
        ' never by 0.
        If jueves7 + caps <= 0 Then DDD1 = 1 Else DDD1 = jueves7 + caps
        ' mkoX is the period's taxed income per day, x 365 / 12: 140000 over 6 days with SUES 6 is
        ' 20000 a day, and Int(20000 x 365 / 12 + 0.5) = 608333. Prima_ant does the same with
        ' salary and vacation pay only. Only modes S and Q recompute these values.
        If PAGO_SUS = "S" Then mkoX = (K1 + sueldo_fal + vacaciones + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332) / (DDD1 * (7 / SUES)) : mkoX = Int(mkoX * (365 / 12) + 0.5)
        If PAGO_SUS = "S" Then Prima_ant = (K1 + vac_sal) / (DDD1 * (7 / SUES)) : Prima_ant = Int(Prima_ant * (365 / 12) + 0.5)
        If PAGO_SUS = "Q" Then mkoX = (K1 + sueldo_fal + vacaciones + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332) / (DDD1 * (15 / SUES)) : mkoX = Int(mkoX * (365 / 12) + 0.5)
        If PAGO_SUS = "Q" Then Prima_ant = (K1 + vac_sal) / (DDD1 * (15 / SUES)) : Prima_ant = Int(Prima_ant * (365 / 12) + 0.5)
        clave22 = CStr(Int(jueves7 / 7))
        clave22 = CStr(1)
        clave22 = CStr(Val(Mid(x42, 196, 1)))
        ' clave22 ends as the digit at column 196, at least 1, and it multiplies the overtime
        ' limits.
        If CDbl(clave22) <= 0 Then clave22 = CStr(1)
        ' premio_asi / MH is an hourly rate, and RRR is a ceiling of 9 x clave22 hours at double
        ' that rate. P1 20000 over 8 hours gives 2500 an hour and a ceiling of 45000.
        RRR = Int(9 * CDbl(clave22) * (2 * (premio_asi / MH)))
1940:   FNO = Val(nisr_txt) / 100
        ' gas prices the hours in nisr_txt at double rate and NTX prices those in ntxt15_txt at
        ' triple rate. PO2 adds dominic_vale, and RRR becomes the smaller of PO2 and its ceiling.
        gas = Int((FNO * (2 * (premio_asi / MH))) + 0.5)
1950:   T7 = Val(ntxt15_txt) / 100
        NTX = Int((T7 * (3 * (premio_asi / MH))) + 0.5)
1956:   PO2 = gas + NTX + dominic_vale
1960:   If PO2 > RRR Then Else RRR = PO2
1970:   If gra_ex = "S" Then
        Else
            ' Unless gra_ex is S, the exempt overtime chris is half of RRR, capped at uma07 x 5 x
            ' clave22. When mkoX is within uma_tot x 365.25 / 12 it becomes the whole RRR, except
            ' for a movement with no days and no mkoX that has overtime.
            chris = RRR / 2
            If chris > uma07 * 5 * CDbl(clave22) Then chris = uma07 * 5 * CDbl(clave22)
            If jueves7 = 0 And mkoX = 0 And nisr + dominic_vale > 0 Then
            Else
                If mkoX <= uma_tot * 365.25 / 12 Then chris = RRR
            End If
1971:
        End If
1980:
1982:   If chris > PO2 - dominic_vale Then
            ' If the exempt amount exceeds the overtime pay without dominic_vale, the surplus
            ' chris3 is cut from chris and from dominic_vale, and the taxed overtime becomes 0.
            ' Otherwise nisr becomes that pay minus chris. Either way nisr now holds an amount,
            ' not hours.
            chris3 = chris - (PO2 - dominic_vale)
            nisr = PO2 - dominic_vale - (chris - chris3)
            chris = chris - chris3
        Else
            nisr = PO2 - dominic_vale - chris
            chris3 = 0
            GoTo 2635
        End If
2035:   dominic_vale = dominic_vale - chris3
2635:   ptu_grav = ptu_grav + dominic_vale
        ' A movement with no salary but other income gets sueldo_fal, one full period of daily
        ' salary (7, 15 or 10 days). caps and sind are set to SUES so the divisions cover a whole
        ' period.
        If PAGO_SUS = "S" Then GoTo 2660
2640:   If PAGO_SUS = "D" Then GoTo 2680
2650:   If PAGO_SUS = "Q" Then GoTo 2670
2660:   If K1 = 0 And (sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + PTU1 + mkoX22 > 0 Or read_3l_txt1 > 0 Or nisr > 0) Then sueldo_fal = jueves6 * 7 : caps = SUES : sind = caps : GoTo 2690
2670:   If K1 = 0 And (sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + PTU1 + mkoX22 > 0 Or read_3l_txt1 > 0 Or nisr > 0) Then sueldo_fal = jueves6 * 15 : caps = SUES : sind = caps : GoTo 2690
2680:   If K1 = 0 And (sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + PTU1 + mkoX22 > 0 Or read_3l_txt1 > 0 Or nisr > 0) Then sueldo_fal = jueves6 * 10 : caps = SUES : sind = caps
2690:   If PAGO_SUS = "S" Then Compa220 = 7 : GoTo 2720
2700:   If PAGO_SUS = "D" Then Compa220 = 10 : GoTo 2740
2710:   If PAGO_SUS = "Q" Then Compa220 = 15 : GoTo 2730
2720:   If no_com = 1 Then GoTo 2722
        ' With no_com 1, every movement takes the prorated path. Without it, a movement with no
        ' salary but with extras takes the monthly path at 2721.
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then Else GoTo 2722
2721:   sueldo_mes = Int(TRU * (dias_calc / meses) + 0.5)
        ' sueldo_mes is daily salary x 365 / 12, so 20000 gives 608333. The monthly base adds the
        ' other taxed items at full value.
        sueldo_fal = 0
        base_grav = sueldo_mes + (sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332)
        total_grav = K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + ntxt5
        ingreso_tot = K1 + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + read_3l_txt1 + reparto_utili + ahorro1 + nisr + chris + otros_ing
        ingreso_grav = K1 + ptu_grav + itok6 + vacaciones + nisr
        GoTo 2750
2722:   base_grav = (K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332) / ((jueves7 + caps) * (7 / SUES))
        ' The taxed items over (days + caps) x 7 / SUES give a daily base, which x 365 / 12
        ' becomes monthly so the monthly TAR1 table applies. The Q and D blocks below differ only
        ' in using 15 and 10.
        base_grav = Int(base_grav * (dias_calc / meses) + 0.5)
        total_grav = K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + ntxt5
        ingreso_tot = K1 + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + read_3l_txt1 + reparto_utili + ahorro1 + nisr + chris + otros_ing
        ingreso_grav = K1 + ptu_grav + itok6 + vacaciones + nisr
        GoTo 2750
2730:   If no_com = 1 Then GoTo 2732
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then Else GoTo 2732
2731:   sueldo_mes = Int(TRU * (dias_calc / meses) + 0.5)
        sueldo_fal = 0
        base_grav = sueldo_mes + (sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332)
        total_grav = K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + ntxt5
        ingreso_tot = K1 + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + read_3l_txt1 + reparto_utili + ahorro1 + nisr + chris + otros_ing
        ingreso_grav = K1 + ptu_grav + itok6 + vacaciones + nisr
        GoTo 2750
2732:   base_grav = (K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332) / ((jueves7 + caps) * (15 / SUES))
        base_grav = Int(base_grav * (dias_calc / meses) + 0.5)
        total_grav = K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + ntxt5
        ingreso_tot = K1 + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + read_3l_txt1 + reparto_utili + ahorro1 + nisr + chris + otros_ing
        ingreso_grav = K1 + ptu_grav + itok6 + vacaciones + nisr
        GoTo 2750
2740:   If no_com = 1 Then GoTo 2742
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then Else GoTo 2742
2741:   sueldo_mes = Int(TRU * (dias_calc / meses) + 0.5)
        sueldo_fal = 0
        base_grav = sueldo_mes + (sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332)
        total_grav = K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + ntxt5
        ingreso_tot = K1 + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + read_3l_txt1 + reparto_utili + ahorro1 + nisr + chris + otros_ing
        ingreso_grav = K1 + ptu_grav + itok6 + vacaciones + nisr
        GoTo 2750
2742:   base_grav = (K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + prima_vac_grav + prima_dom_grav + x332) / ((jueves7 + caps) * (10 / SUES))
        base_grav = Int(base_grav * (dias_calc / meses) + 0.5)
        total_grav = K1 + sueldo_fal + vacaciones + nisr + ptu_grav + aguinaldo_grav + ntxt5
        ingreso_tot = K1 + sal_integ + bono_puntua + dominic_vale + dom_ext_txt + prima_antic + read_3l_txt1 + reparto_utili + ahorro1 + nisr + chris + otros_ing
        ingreso_grav = K1 + ptu_grav + itok6 + vacaciones + nisr
2750:   ntxt17 = base_grav
2751:   ntxt17 = base_grav
        ' ntxt17 keeps the monthly base for the mon_hor test at 991.
        base_grav2 = base_grav
        Compa111 = sueldo_mes / 100
        pinal = 12
        ' The worksheet columns come next: the taxed items, then the exempt parts found as full
        ' amount minus taxed part for aguinaldo, vacation premium, Sunday premium and PTU, then
        ' the totals.
        NUMEROS(Compa110, Compa111, pinal)
        Compa50 = Compa110
        Compa111 = vacaciones / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa51 = Compa110
        Compa111 = nisr / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa52 = Compa110
        Compa111 = sal_integ / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa53 = Compa110
        Compa111 = bono_puntua / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa54 = Compa110
        Compa111 = dominic_vale / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa55 = Compa110
        Compa111 = dom_ext2 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa56 = Compa110
        Compa111 = prima_antic / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa57 = Compa110
        Compa111 = aguinaldo_grav / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa58 = Compa110
        Compa111 = aguinaldo_tot / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa59 = Compa110
        Compa111 = O10 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa60 = Compa110
        Compa111 = prima_vac_grav / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa61 = Compa110
        Compa111 = prima_dom_grav / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa62 = Compa110
        Compa111 = ptu_tot / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa63 = Compa110
        Compa111 = ptu_dia / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa64 = Compa110
        Compa111 = sueldo_fal / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa65 = Compa110
        Compa111 = (mkoX22 - x332) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa66 = Compa110
        Compa111 = x332 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa67 = Compa110
        Compa111 = chris / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa68 = Compa110
        Compa111 = chris3 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa69 = Compa110
        Compa111 = (read_3l_txt1 - aguinaldo_tot) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa71 = Compa110
        Compa111 = (ahorro1 - prima_vac_grav) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa72 = Compa110
        Compa111 = (ntxt5 - prima_dom_grav) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa73 = Compa110
        Compa111 = (PTU1 - ptu_tot) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa74 = Compa110
        ' When gen_pre is 2, bono_puntua and dom_ext2 print as zero and are left out of the taxed
        ' total.
        If gen_pre = 2 Then
            Compa54 = "        0.00"
            Compa56 = "        0.00"
        End If
        If gen_pre = 2 Then GoTo 27512
27511:  Compa111 = (sueldo_mes + vacaciones + nisr + sal_integ + bono_puntua + dominic_vale + dom_ext2 + prima_antic + aguinaldo_grav + prima_vac_grav + prima_dom_grav + ptu_tot) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa75 = Compa110
        GoTo 27513
27512:  Compa111 = (sueldo_mes + vacaciones + nisr + sal_integ + dominic_vale + prima_antic + aguinaldo_grav + prima_vac_grav + prima_dom_grav + ptu_tot) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa75 = Compa110
27513:  Compa111 = (ptu_dia + O10 + sueldo_fal) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa76 = Compa110
        Compa111 = base_grav / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa77 = Compa110
        ' With no salary but with extras, the Sueldo row shows sueldo_mes and the formula line is
        ' left out. Otherwise the block at 2755 shows K1 and adds x332 to the total.
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt > 0 Then Else GoTo 2755
2752:   nombre = Mid(x4, 6, 22) & Mid(x4, 127, 15)
        ' Dollar signs in the name fields print as blanks.
        For pos = 1 To Len(nombre)
            If Mid(nombre, pos, 1) = "$" Then Mid(nombre, pos, 1) = " "
        Next pos
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & nombre, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "SALARIO DIARIO    = " & Str(TRU / 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "SALARIO INTEGRADO = " & Str(D1 / 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "UMA               = " & Str(uma07 / 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "SUBSIDIO     % = " & Str((1 - factor_sub) * 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FECHA          =  " & DateString & "    INGRESOS GRAVADOS     EXENTOS", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & New String("="c, 75), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Sueldo                    " & Compa50 & Compa65, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "HORAS EXTRAS              " & Compa52 & Space(12) & Compa68, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt8 & "      " & Compa55 & Space(12) & Compa69, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Vacaciones                " & Compa51, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt9 & "      " & Compa54, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt7 & "      " & Compa53, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt6 & "      " & Compa56, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt5 & "      " & Compa67 & Space(12) & Compa66, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt4 & "      " & Compa57, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Aguinaldo                 " & Compa59 & Compa60 & Compa71, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Prima Vacacional          " & Compa61 & Space(12) & Compa72, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Prima Dominical           " & Compa62 & Space(12) & Compa73, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "PTU                       " & Compa63 & Compa64 & Compa74, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "TOTAL GRAVADO POR PERIODO " & Compa75 & Compa76, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces, espaciado, Brushes.Black, x_texto, ya)
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt > 0 Then
        Else
            ya += TopMargin
            e1.Graphics.DrawString(spaces & espa & "FORMULA                   / (" & Str(jueves7 + caps) & " X (" & Str(Compa220) & "/" & Str(SUES) & ")) X" & Str(dias_anio) & "/12", espaciado, Brushes.Black, x_texto, ya)
        End If
2753:   ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "TOTAL GRAVADO                         " & Compa77, espaciado, Brushes.Black, x_texto, ya)
        GoTo 2760
2755:   Compa111 = K1 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa50 = Compa110
        If gen_pre = 2 Then GoTo 27552
27551:  Compa111 = (K1 + vacaciones + nisr + sal_integ + bono_puntua + dominic_vale + dom_ext2 + prima_antic + aguinaldo_grav + prima_vac_grav + prima_dom_grav + ptu_tot + x332) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa75 = Compa110
        GoTo 27553
27552:  Compa111 = (K1 + vacaciones + nisr + sal_integ + dominic_vale + prima_antic + aguinaldo_grav + prima_vac_grav + prima_dom_grav + ptu_tot + x332) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa75 = Compa110
27553:  nombre = Mid(x4, 6, 22) & Mid(x4, 127, 15)
        For pos = 1 To Len(nombre)
            If Mid(nombre, pos, 1) = "$" Then Mid(nombre, pos, 1) = " "
        Next pos
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & nombre, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "SALARIO DIARIO    = " & Str(TRU / 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "SALARIO INTEGRADO = " & Str(D1 / 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "UMA               = " & Str(uma07 / 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "SUBSIDIO     % = " & Str((1 - factor_sub) * 100), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FECHA          =  " & DateString & "    INGRESOS GRAVADOS     EXENTOS", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & New String("="c, 75), espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Sueldo                    " & Compa50 & Compa65, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "HORAS EXTRAS              " & Compa52 & Space(12) & Compa68, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt8 & "      " & Compa55 & Space(12) & Compa69, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Vacaciones                " & Compa51, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt9 & "      " & Compa54, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt7 & "      " & Compa53, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt6 & "      " & Compa56, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt5 & "      " & Compa67 & Space(12) & Compa66, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & tot_txt4 & "      " & Compa57, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Aguinaldo                 " & Compa59 & Compa60 & Compa71, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Prima Vacacional          " & Compa61 & Space(12) & Compa72, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Prima Dominical           " & Compa62 & Space(12) & Compa73, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "PTU                       " & Compa63 & Compa64 & Compa74, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "TOTAL GRAVADO POR PERIODO " & Compa75 & Compa76, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces, espaciado, Brushes.Black, x_texto, ya)
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt > 0 Then
        Else
            ya += TopMargin
            e1.Graphics.DrawString(spaces & espa & "FORMULA                   / (" & Str(jueves7 + caps) & " X (" & Str(Compa220) & "/" & Str(SUES) & ")) X" & Str(dias_anio) & "/12", espaciado, Brushes.Black, x_texto, ya)
        End If
2756:   ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "TOTAL GRAVADO                         " & Compa77, espaciado, Brushes.Black, x_texto, ya)
2760:   If modo = "A" Then QACUM1 = 1 : GoTo 900
2770:   If QACUM1 > LOF(3) / 48 Then FileGet(3, XESPA2, LOF(3) / 48, True) : GoTo 2810
2780:   FileGet(3, XESPA2, QACUM1, True)
        ' The TAR1 row is found by a forward scan from QACUM1 for lower <= base <= upper, with the
        ' limits x 100. A base beyond the last row uses the last row. mkoX takes the base here.
        mkoX = base_grav
2790:   If base_grav >= Val(Strings.Left(XESPA2, 12)) * 100 Then Else GoTo 2990
2800:   If base_grav <= Val(Mid(XESPA2, 13, 12)) * 100 Then GoTo 2810
        GoTo 2990
2810:   lim_inf = Val(Mid(XESPA2, 1, 12)) * 100
        ' ntxt1 is the row's fixed quota. retorno1 = 1 tells the tax step at 4080 to return to
        ' 2830.
        ntxt1 = Val(Mid(XESPA2, 25, 12)) * 100
2820:   retorno1 = 1
        GoTo 4070
2830:   impuesto_tot = impuesto_tab
        subsidio_tot = subsidio_tab
        QACUM1 = 1
        ' neto_tab and subsidio_tab2 keep the tax on the full base, while impuesto_tot feeds the
        ' proration at 2875.
        neto_tab = impuesto_tot + subsidio_tab
        subsidio_tab2 = subsidio_tab
2840:   retorno2 = 1
        ' retorno2 = 1 sends the TAR2 lookup back to 2842.
        GoTo 4700
2842:   ntxt16 = subsidio
        ' ntxt16 keeps the subsidy on the full base, because the salary-only lookup that follows
        ' overwrites subsidio, ntxt1 and ntxt2.
        subsidio_a = ntxt16
        Compa111 = ntxt1 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa109 = Compa110
        Compa111 = ntxt2 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa108 = Compa110
        Compa111 = (ntxt2 + ntxt1) / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa107 = Compa110
        Compa111 = subsidio / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa102 = Compa110
        Compa111 = ntxt8 / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa103 = Compa110
        If ntxt8 < 0 Then Mid(Compa103, 1, 1) = "-"
        Compa101 = Val(Compa107) - Val(Compa100) - Val(Compa102)
        Compa111 = Compa101
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        VP = Compa110
        If Compa101 < 0 Then Mid(VP, 1, 1) = "-"
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "     --- CALCULO DE ISR  POR Sueldo Y TODAS LAS DEMAS PRESTACIONES ---", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "CUOTA FIJA                " & Compa109, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "EXEDENTE                  " & Compa108, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "TOTAL IMPUESTO                                    " & Compa107, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "- Subsidio P/ Empleo                              " & Compa102, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "ISR  A PAGAR TOTAL                                            " & VP, espaciado, Brushes.Black, x_texto, ya)
        ' The formula line is left out for aguinaldo or PTU without salary and for extras without
        ' salary.
        If K1 = 0 And read_3l_txt1 + PTU1 > 0 Then GoTo 2841
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then GoTo 2841
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "FORMULA                   X 12 / " & Str(dias_anio) & " X (" & Str(jueves7 + caps) & " X (" & Str(Compa220) & "/" & Str(SUES) & "))", espaciado, Brushes.Black, x_texto, ya)
2841:
2860:
2861:  GoTo 3290
2870:   If no_com = 1 Then GoTo 2875
        If K1 = 0 And sal_integ + prima_antic + bono_puntua + dominic_vale + dom_ext_txt + mkoX22 > 0 Then Else GoTo 2875
2871:   dif_isr = ntxt8 - ntxt4
        ' For extras without salary, the period tax is the full tax minus the salary-only tax net
        ' of its subsidy. A negative difference is treated as 0.
        If dif_isr < 0 Then dif_isr = 0
2872:   isr_periodo = impuesto_tot - dif_isr
        sub_periodo = subsidio_tot - mkoX2
        GoTo 2950
2875:   isr_mens = impuesto_tot * meses / dias_calc
        ' On the prorated path, monthly tax x 12 / 365 is a daily tax, scaled by 7, 10 or 15 over
        ' SUES and by the days paid. mkoX3 does the same for the salary-only tax; 36500 in mode S
        ' with SUES 6 and 6 days gives 8400.
        isr_mens2 = ntxt8 * meses / dias_calc
        mkoX3 = impuesto_tot - ntxt8
        isr_periodo = isr_mens2 * 7 / SUES * (jueves7 + sind)
2880:   If PAGO_SUS = "S" Then isr_periodo = isr_mens * 7 / SUES * (jueves7 + sind) : mkoX3 = isr_mens2 * 7 / SUES * (jueves7 + sind)
2890:   If PAGO_SUS = "D" Then isr_periodo = isr_mens * 10 / SUES * (jueves7 + sind) : mkoX3 = isr_mens2 * 10 / SUES * (jueves7 + sind)
2900:   If PAGO_SUS = "Q" Then isr_periodo = isr_mens * 15 / SUES * (jueves7 + sind) : mkoX3 = isr_mens2 * 15 / SUES * (jueves7 + sind)
2910:   sub_mens = subsidio_tot * meses / dias_calc
        sub_mens2 = mkoX2 * meses / dias_calc
        ' The subsidy is prorated the same way, and CTA_SUF is its salary-only part.
        CTA_SUF = subsidio_tot - mkoX2
        sub_periodo = sub_mens2 * 7 / SUES * (jueves7 + sind)
2920:   If PAGO_SUS = "S" Then sub_periodo = sub_mens * 7 / SUES * (jueves7 + sind) : CTA_SUF = sub_mens2 * 7 / SUES * (jueves7 + sind)
2930:   If PAGO_SUS = "D" Then sub_periodo = sub_mens * 10 / SUES * (jueves7 + sind) : CTA_SUF = sub_mens2 * 10 / SUES * (jueves7 + sind)
2940:   If PAGO_SUS = "Q" Then sub_periodo = sub_mens * 15 / SUES * (jueves7 + sind) : CTA_SUF = sub_mens2 * 15 / SUES * (jueves7 + sind)
2950:   ntxt8 = isr_periodo
        ' ntxt8 and mkoX2 now hold the period tax and subsidy, and control goes to 900 for the
        ' adjustments and printing.
        mkoX2 = sub_periodo
        QACUM1 = 1
        GoTo 900
2990:   QACUM1 = QACUM1 + 1
        ' Next TAR1 row; this scan needs the rows in ascending order.
        GoTo 2770
3290:   If PAGO_SUS = "S" Then sem_ant = jueves6 * ((semanas - 1) * 7) Else sem_ant = 0
3300:   If PAGO_SUS = "Q" Then sueldo_base = 15 * jueves6
3310:   If PAGO_SUS = "S" Then sueldo_base = 7 * jueves6
3320:   If PAGO_SUS = "D" Then sueldo_base = 10 * jueves6
3330:   base_grav = sueldo_base + pago_extra + sem_ant
3340:   base_grav = jueves6 * dias_calc / meses
        ' The salary-only base is daily salary x 365 / 12 and replaces the sum computed just
        ' before it.
        base_sue = base_grav
        Compa111 = base_grav / 100
        pinal = 12
        NUMEROS(Compa110, Compa111, pinal)
        Compa50 = Compa110
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa, espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "                --- CALCULO DE ISR  SOLO POR Sueldo ---", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & " ", espaciado, Brushes.Black, x_texto, ya)
        ya += TopMargin
        e1.Graphics.DrawString(spaces & espa & "Sueldo                    " & Compa50, espaciado, Brushes.Black, x_texto, ya)
3350:   If base_grav < 0 Then QACUM1 = 1 : GoTo 2870
3360:   If QACUM1 > LOF(3) / 48 Then FileGet(3, XESPA2, LOF(3) / 48, True) : GoTo 3400
3370:   FileGet(3, XESPA2, QACUM1, True)
3380:   If base_grav >= Val(Strings.Left(XESPA2, 12)) * 100 Then Else GoTo 3440
3390:   If base_grav <= Val(Mid(XESPA2, 13, 12)) * 100 Then GoTo 3400
        GoTo 3440
3400:   lim_inf = Val(Strings.Left(XESPA2, 12)) * 100
        ' These are the same row fields as in the main lookup. retorno1 = 2 makes the tax step
        ' return to 3420.
        ntxt1 = Val(Mid(XESPA2, 25, 12)) * 100
3410:   retorno1 = 2
        GoTo 4070
3420:   ntxt8 = impuesto_tab
        ' ntxt8 takes the salary-only tax here; 2950 later replaces it with the period tax.
        mkoX2 = subsidio_tab
        neto_sue = ntxt8 + mkoX2
        sub_sue = mkoX2
3430:   retorno2 = 2
        GoTo 4700
3431:   ntxt4 = subsidio
        ' ntxt4 is the subsidy for the salary-only base. QACUM1 goes back to row 1 before the
        ' period step.
        subsidio_b = ntxt4
        QACUM1 = 1
        GoTo 2870
3440:   QACUM1 = QACUM1 + 1
        GoTo 3360
3980:   If CONTADOR61X > LOF(4) / 150 Then depto1 = Space(40) : depto2 = Space(25) : DD11 = "00" : GoTo 4020
3990:   FileGet(4, x431, CONTADOR61X, True)
4000:   If Mid(x431, 4, 2) = txt1 Then Else GoTo 4030
4010:   depto1 = Mid(x431, 12, 40)
        ' The department names come from the matched MSTDEP record, and DD11 at column 132 sets
        ' SUES and the period mode.
        depto2 = Mid(x431, 52, 25)
        DD11 = Mid(x431, 132, 2)
        depto3 = Mid(x431, 82, 10) & Mid(x431, 134, 17)
4020:   GoTo 664
4030:   CONTADOR61X = CONTADOR61X + 1
        ' Sequential scan, one 150-byte record at a time from record 1.
        GoTo 3980
4070:   GoTo 4620
4080:   porc_exc = Val(Mid(XESPA2, 37, 12)) * 100
4100:   If Mid(x4, 260, 1) = "5" Then
        End If
4170:   excedente = base_grav - lim_inf
        ' The row's tax is Int of the excess over the lower limit x (rate field x 100 / 10000),
        ' plus the fixed quota. Base 608333, lower limit 500000 and rate 10 (1000) give 10833 plus
        ' the quota.
        impuesto_exc = Int(excedente * (porc_exc / 10000))
        impuesto_tab = Int(impuesto_exc) + ntxt1
4180:   ntxt2 = Int((base_grav - lim_inf) * (porc_exc / 10000))
        impuesto_exc2 = Int((base_grav - lim_inf2) * (porc_exc / 10000))
        ' retorno1 names the caller to resume.
        If retorno1 = 1 Then GoTo 2830
        If retorno1 = 2 Then GoTo 3420
4500:   pos_b = LOF(2) / 600
        ' MSTNOM is searched by halving: ACUM1 starts at the record count and moves by paso,
        ' halved each round, until a key equals Clave10A or paso falls below 0.01. With 8 records
        ' it probes 8, then 4, then 2 or 6.
        ACUM1 = LOF(2) / 600
        pos_ent = Int(ACUM1)
        past2 = ACUM1 - pos_ent + 1
4510:   mitad = pos_b
        paso = ACUM1
4520:   If pos_b < 1 Then pos_b = 1
4530:   If pos_b > LOF(2) / 600 Then pos_b = LOF(2) / 600
4540:   FileGet(2, x4, pos_b, True)
4550:   If paso < 0.01 Then GoTo 671
4560:   reg_b = x4
4570:   mitad = mitad / 2
        paso = paso / 2
4580:   clave_b = Mid(reg_b, 1, 4)
4590:   If clave_b > Clave10A Then pos_b = pos_b - mitad : ACUM1 = ACUM1 - paso : pos_b = Int(ACUM1) : pos_ent = Int(ACUM1) : past2 = ACUM1 - pos_ent + 1 : GoTo 4520
4600:   If clave_b < Clave10A Then pos_b = pos_b + mitad : ACUM1 = ACUM1 + paso : pos_b = Int(ACUM1) : pos_ent = Int(ACUM1) : past2 = ACUM1 - pos_ent + 1 : GoTo 4520
4610:   ACUM1 = pos_b
        ' On a hit, ACUM1 holds the record number. On a miss it keeps the last probe, and the
        ' comparison at 710 decides.
        encontrado = 1
        GoTo 671
4620:
4660:   cero_a = 0
4670:   cero_b = 0
        cero_c = cero_a
        cero_d = cero_b
4680:   tabla_ok = 1
        GoTo 4080
4700:   If read_3l_txt1 > 0 Or PTU1 > 0 Then subsidio = 0 : GoTo 4750
        ' With aguinaldo or PTU on the movement the subsidy is 0. Past the last TAR2 row, or with
        ' code 2 at column 260, the last row is used; otherwise the first row whose limits hold
        ' base_grav.
        If QACUM11 > LOF(6) / 48 Then FileGet(6, XESPA4, LOF(6) / 48, True) : GoTo 4740
4705:   If Mid(x4, 260, 1) = "2" Then FileGet(6, XESPA4, LOF(6) / 48, True) : GoTo 4740
4710:   FileGet(6, XESPA4, QACUM11, True)
4720:   If base_grav >= Val(Strings.Left(XESPA4, 12)) * 100 Then Else GoTo 4760
4730:   If base_grav <= Val(Mid(XESPA4, 13, 12)) * 100 Then GoTo 4740
        GoTo 4760
4740:   lim_inf_sub = Val(Mid(XESPA4, 1, 12)) * 100
        ' The subsidy is the row's column 25, scaled to hundredths.
        subsidio = Val(Mid(XESPA4, 25, 12)) * 100
4750:   QACUM11 = 1
        ' retorno2 names the caller to resume.
        If retorno2 = 1 Then GoTo 2842
        If retorno2 = 2 Then GoTo 3431
4760:   QACUM11 = QACUM11 + 1
        GoTo 4700
6700:   oe = LOF(9) / 600
        ' NOM is searched by halving as MSTNOM is. An empty file, or a search that ends without a
        ' hit, skips the totals and returns to 650.
        of1 = LOF(9) / 600
        pos_ent = Int(of1)
        past2 = of1 - pos_ent + 1
6710:   mitad = oe
        paso = of1
6711:   If LOF(9) / 600 = 0 Then GoTo 6795
6720:   If oe < 1 Then oe = 1
6730:   If oe > LOF(9) / 600 Then oe = LOF(9) / 600
6740:   FileGet(9, x43, oe, True)
6750:   If paso < 0.01 Then GoTo 6795
6770:   mitad = mitad / 2
        paso = paso / 2
6780:   clave_b = Mid(x43, 1, 4)
        ' On a hit, the code walks back to the record just before the first one with this key,
        ' then reads forward through all of them.
        If clave_b = Clave10A Then GoTo 6785
6781:   If clave_b > Clave10A Then oe = oe - mitad : of1 = of1 - paso : oe = Int(of1) : pos_ent = Int(of1) : past2 = of1 - pos_ent + 1 : GoTo 6720
6782:   If clave_b < Clave10A Then oe = oe + mitad : of1 = of1 + paso : oe = Int(of1) : pos_ent = Int(of1) : past2 = of1 - pos_ent + 1 : GoTo 6720
6785:   If oe <= 0 Then oe = 1 : GoTo 6786
        If oe > LOF(9) / 600 Then GoTo 6795
        FileGet(9, x43, oe, True)
        reg_nom = x43
        clave_b = Mid(reg_nom, 1, 4)
        If clave_b < Clave10A Then GoTo 6786
        oe = oe - 1
        GoTo 6785
6786:   If oe > LOF(9) / 600 Then GoTo 6795
6787:   FileGet(9, x43, oe, True)
        reg_nom = x43
6789:   clave_b = Mid(reg_nom, 1, 4)
6791:   If clave_b > Clave10A Then GoTo 6795
6792:   If clave_b = Clave10A Then Else GoTo 6794
6793:   fecha_nom = Mid(reg_nom, 12, 6)
        ' Dates stored as ddmmyy are reordered to yymmdd and given a century, 20 for years 00 to
        ' 25 and 19 otherwise, so string comparison follows date order.
        fecha1 = Mid(fecha_nom, 5, 2) & Mid(fecha_nom, 3, 2) & Mid(fecha_nom, 1, 2)
        If Mid(fecha1, 1, 2) >= "00" And Mid(fecha1, 1, 2) <= "25" Then siglo1 = "20" Else siglo1 = "19"
        fecha1 = siglo1 & fecha1
        fecha2 = Mid(Folder, 5, 2) & Mid(Folder, 3, 2) & Mid(Folder, 1, 2)
        If Mid(fecha2, 1, 2) >= "00" And Mid(fecha2, 1, 2) <= "25" Then siglo2 = "20" Else siglo2 = "19"
        fecha2 = siglo2 & fecha2
        fecha3 = Mid(Carpeta, 5, 2) & Mid(Carpeta, 3, 2) & Mid(Carpeta, 1, 2)
        If Mid(fecha3, 1, 2) >= "00" And Mid(fecha3, 1, 2) <= "25" Then siglo3 = "20" Else siglo3 = "19"
        fecha3 = siglo3 & fecha3
        ' Only payments dated from Folder to Carpeta, inclusive, add to the vacation premium,
        ' aguinaldo and PTU already paid.
        If fecha1 >= fecha2 And fecha1 <= fecha3 Then
            acum_pv = acum_pv + Val(Mid(reg_nom, 96, 11)) * 100
            acum_agu = acum_agu + Val(Mid(reg_nom, 60, 11)) * 100
            acum_ptu = acum_ptu + Val(Mid(reg_nom, 258, 11)) * 100
        End If
6794:   oe = oe + 1
        ' The forward scan stops at the first higher key or at the end of the file.
        GoTo 6786
6795:   GoTo 650
6799:   dia = Val(Mid(Compa11, 1, 2))
        ' This finds the weekday of the ddmmyy date in Compa11. Years up to 05 get century 20, and
        ' bisiesto marks a year divisible by 4.
        mes = Val(Mid(Compa11, 3, 2))
        anio = Val(Mid(Compa11, 5, 2))
        If anio <= 5 Then siglo = "20" Else siglo = "19"
        anio = Val(siglo & Mid(Compa11, 5, 2))
        If anio / 4 > Int(anio / 4) Then Else bisiesto = 1
6800:   anio = anio - 1
6810:   GoTo 7080
6820:   bisiestos = anio / 4
        ' The day count is anio x 365 + anio / 4 - 1 plus the day of the year from 7080. That
        ' label sums whole months, so day 10 of month 3 gives 59 + 10 = 69, or 70 in a leap year.
        normales = anio - bisiestos
6830:   dias_tot = bisiestos * 366 + normales * 365 - 1
6840:   dias_tot = dias_tot + dias_anio_act
6850:
6860:   semanas_tot = Int(dias_tot / 7)
        dias_sem_tot = semanas_tot * 7
        ' dia_sem is the day count mod 7, from 0 DOMINGO to 6 SABADO. 738 days give 105 weeks, 735
        ' days, remainder 3, so MIERCOLES.
        dia_sem = Int(dias_tot - dias_sem_tot)
6870:   If dia_sem = 0 Then nombre_dia = "DOMINGO"
6880:   If dia_sem = 1 Then nombre_dia = "LUNES"
6890:   If dia_sem = 2 Then nombre_dia = "MARTES"
6900:   If dia_sem = 3 Then nombre_dia = "MIERCOLES"
6910:   If dia_sem = 4 Then nombre_dia = "JUEVES"
6920:   If dia_sem = 5 Then nombre_dia = "VIERNES"
6930:   If dia_sem = 6 Then nombre_dia = "SABADO"
6940:   GoTo 2564
7080:   mes = mes - 1
7090:   If mes = 1 Then dias_acum = 31
7100:   If mes = 2 Then dias_acum = 59
7110:   If mes = 3 Then dias_acum = 90
7120:   If mes = 4 Then dias_acum = 120
7130:   If mes = 5 Then dias_acum = 151
7140:   If mes = 6 Then dias_acum = 181
7150:   If mes = 7 Then dias_acum = 212
7160:   If mes = 8 Then dias_acum = 243
7170:   If mes = 9 Then dias_acum = 273
7180:   If mes = 10 Then dias_acum = 304
7190:   If mes = 11 Then dias_acum = 334
7200:   If mes = 12 Then dias_acum = 365
7210:   If mes = 0 Then dias_acum = 0
7220:   If bisiesto = 1 And mes > 1 Then dias_acum = dias_acum + 1
7230:   dias_anio_act = dias_acum + dia
7240:   GoTo 6820
3670:   pos_mov = LOF(1) / 600
        ' This is the single-key search in MOVNOM. pos_mov starts at the record count and moves by
        ' paso_mov, halved each round and rounded to a whole record. A hit sets acum there; a miss
        ' goes to 471 with acum unchanged.
        paso_mov = pos_mov
3680:   If ACUM1 < 1 Then ACUM1 = 1
3690:   If ACUM1 > LOF(1) / 600 Then marca_mov = 1 : GoTo 471
3700:   FileGet(1, x42, pos_mov, True)
3710:   If paso_mov < 0.01 Then marca_mov = 1 : GoTo 471
3720:   paso_mov = paso_mov / 2
3730:   clave_mov = Mid(x42, 1, 4)
3740:   clave_mov2 = Mid(x42, 1, 4)
3760:   If clave_mov > Clave10A Then pos_mov = Int(pos_mov - paso_mov + 0.5) : GoTo 3680
3770:   If clave_mov < Clave10A Then pos_mov = Int(pos_mov + paso_mov + 0.5) : GoTo 3680
3780:   acum = pos_mov
        ' acum starts at the hit. The loop from 471 moves forward from there and ends at the first
        ' higher key.
        GoTo 471
6000:   FileClose()
        ' At the normal end of a page or of the run, files are closed, the bar is hidden and the
        ' marker is removed, so other users and the next page can proceed.
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro621" & Compa & ".txt") <> "" Then Kill(La400.Text & "duro621" & Compa & ".txt")
11112:
        ' When no further page was requested, lineaActual goes back to 0 so the next print job
        ' starts from the first movement.
        If Not e1.HasMorePages Then lineaActual = 0
    End Sub

End Class
