' Prints payroll receipts from a PrintPage handler. It first reads settings, labels and company
' data from small text files, most named with the FC suffix. It then walks the 600-byte payroll
' records on channel 1, starting from the class-level counter RC1. For each record that passes the
' filters, it finds the employee in the master file on channel 2 and the department on channel 3,
' and gathers earnings and deductions into two parallel arrays. Every row is both drawn on the
' page and written to the text copy on channel 7. Control moves between labelled blocks by GoTo,
' with RT and Automat choosing where shared blocks return; savings totals come from a binary
' search in the history file on channel 6, and e.HasMorePages is set when the per-page receipt
' count is reached.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call starts with fresh locals (cnt, ren12, Banderita and the others at zero or empty),
    ''' so counting receipts per page restarts on every page. Only RC1 and the output file carry
    ''' state between calls.
    ''' </summary>
    Private Sub imprimir8(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        ' When REG1 is not empty, only the payroll record whose first four characters equal it is
        ' printed, and the department filter is switched off further down.
        Dim regSel As String = REG1
        Dim pil, FC, inss, REC, espacio As String
        Dim G, l_1, l_2, l_3, l_4, pila As Double
        Dim l_5, l_6 As Single
        Dim constante As Single
        Dim tope_a8, list_con_pesos, le_h, L_H, ll_vte, nn_tot, lcmde, ren_ini, de_sde, h_asta, negrita As Double
        Dim pi_ch, le_ch, ch_p, ahor_r As Single
        Dim lineas_parte_Arriba, lineas_parte_media, lineas_parte_abajo As Font
        Dim alto_font, alto_font2, posY, pr1 As Single
        Dim SAL, tem1, TEM, tem2, cadena, cad2, cad3, cadena3 As String
        Dim TRASP, RP As String
        Dim faltas As Double
        Dim isr As Object
        Dim A1, A2, A3, A4, A5, A6 As String
        Dim B1, B2, B3, B4, B5, B6, B7 As String
        Dim acepta, pt, cia, ptrn, RFC, regImss, rfc14, regPat, arch, Naa As String
        Dim desmadre, uno, renglonD, renglonA, desdisk, desLn, Tot, MaxT, Band11 As Double
        Dim d2, TXTprima, dept_txt, rfcCorto, dato5, dato6, nnnom2, F1, encab, guiones As String
        Dim recDep, desdisk1, RT, Banderita11, Banderita, a8 As Double
        Dim grup, gg2, NOMD, Sdoini, BCA, DESC, NOMBRE, BD, ADE, disco, desctoT, dato8, dato9 As String
        Dim InsAd, rubr05, prima_v, prima20, aguinaldo, Adg, Asr, Asr1, Asr2, Asr3, Asr4 As String
        Dim Vacac, Rubro_adic, rubr06, suma_fal, rubr08, rubr11, th, he, hdom, THD, HED, HT, TT, TTD As String
        Dim prima20a, rubr08a, prima_antig, AhoP, AhoP1, PTU2, septimo, septimoD, prima_d, prima_ant As String
        Dim rubr21, rubr19, EXENTO, GRAVA, sueld1, dato5T, dato6T, fondo_a, inden_90, inden_20 As String
        Dim sueldoDiario, BASE, MT, largo, pin, pin1, cnt As Double
        Dim CAD, nomd0 As String
        Dim Fam, nombreE, NU, imss_e, imss2_e, curp_e, puesto_e, ffechaL, fecha_baja As String
        Dim ix, hs, hs1, horas As Double
        Dim sindiciTSueldo, isrTsueldo, sueldoDiario2, sindiciTotal As String
        Dim sueldoP, Pd2, vac, DX, PsubndX, SM, SM2 As String
        Dim lim, ren, sumaP, MT1 As Double
        Dim TD, TDed, NT, codn, cad1, cadAho As String
        Dim dest, dept, dep, pla, nomb, nomc As String
        Dim Np, Np1, Automat, ren12, i44 As Double
        Dim Rm01, Rm6, RmINT, RCM, RC2 As Double
        Dim DCC, FAMLIs, di, df1, c1, fbb1, c3, fbb13, c33 As String

        'letras
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        ' The single value read here is the font family name used for every Font built below.
        Input(1, pil)
        FileClose(1)

        'fuentes
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, G)
        Input(1, l_1)
        Input(1, l_2)
        Input(1, l_3)
        Input(1, l_4)
        Input(1, l_5)
        Input(1, l_6)
        Input(1, pila)
        FileClose(1)

        ' FC is read from the current directory, not from the La400 folder. It is appended to the
        ' names of the company-specific files opened later.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, FC)
        FileClose(1)

        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        ' Any value other than "S" zeroes the A5 earning (prima20) and its copy before the receipt
        ' is built.
        Input(1, inss)
        FileClose(1)

        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        ' REC selects the layout. Values 1 and 3 use 27-row receipts with the pesos footer and two
        ' receipts per page. Other values use 18-row receipts, the SinPesos footer and three
        ' receipts per page.
        Input(1, REC)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        ' When constante is 1, NoProc never ends the page after a count of receipts. The whole run
        ' then stays on one page until the payroll records run out.
        Input(1, constante)
        FileClose(1)

        'lineas & renglon inicio**************************************************
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, tope_a8)
        Input(1, list_con_pesos)
        Input(1, le_h)
        Input(1, L_H)
        Input(1, ll_vte)
        Input(1, nn_tot)
        Input(1, lcmde)
        Input(1, ren_ini)
        Input(1, de_sde)
        Input(1, h_asta)
        ' espacio holds h_asta spaces and is prefixed to every drawn line, shifting all text right
        ' by that many characters.
        espacio = Space(h_asta)
        ' Any nonzero negrita selects the bold branch of the font table below.
        Input(1, negrita)
        FileClose(1)

        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        ' pi_ch and le_ch are font sizes when REC is 0. ch_p is the row the earnings block pads to
        ' for non-pesos layouts. ahor_r is the number of blank rows left between receipts.
        Input(1, pi_ch)
        Input(1, le_ch)
        Input(1, ch_p)
        Input(1, ahor_r)
        ' FileClose with no arguments closes every open file; at this point only channel 1 is
        ' open.
        FileClose()

        Dim margen As Single = e.MarginBounds.Left

        ' With REC = 0 the top and middle fonts use the LINEAS4 sizes and the bottom font is size
        ' 2. Any other REC uses l_6 for all three. Only the top font is used for drawing; the
        ' middle font only adds one line height before the header.
        If negrita = 0 Then
            If REC = 0 Then
                lineas_parte_Arriba = New Font(pil, le_ch, FontStyle.Regular)
            Else
                lineas_parte_Arriba = New Font(pil, l_6, FontStyle.Regular)
            End If
            If REC = 0 Then
                lineas_parte_media = New Font(pil, pi_ch, FontStyle.Regular)
            Else
                lineas_parte_media = New Font(pil, l_6, FontStyle.Underline)
            End If
            If REC = 0 Then
                lineas_parte_abajo = New Font(pil, 2, FontStyle.Regular)
            Else
                lineas_parte_abajo = New Font(pil, l_6, FontStyle.Underline)
            End If
        Else
            'negrita*******************************************************************
            If REC = 0 Then
                lineas_parte_Arriba = New Font(pil, le_ch, FontStyle.Bold)
            Else
                lineas_parte_Arriba = New Font(pil, l_6, FontStyle.Bold)
            End If
            If REC = 0 Then
                lineas_parte_media = New Font(pil, pi_ch, FontStyle.Bold)
            Else
                lineas_parte_media = New Font(pil, l_6, FontStyle.Bold)
            End If
            If REC = 0 Then
                lineas_parte_abajo = New Font(pil, 2, FontStyle.Bold)
            Else
                lineas_parte_abajo = New Font(pil, l_6, FontStyle.Bold)
            End If
        End If

        ' alto_font is the row step for every later line. posY starts at exactly zero because the
        ' same height is subtracted from itself.
        alto_font = lineas_parte_Arriba.GetHeight(e.Graphics)
        alto_font2 = alto_font
        posY = lineas_parte_Arriba.GetHeight(e.Graphics) - alto_font2
        ' pr1 is the x origin of all text, 100 units left of the left margin.
        pr1 = e.MarginBounds.Left - 100

        '**********************************DATOS******************************************
        SAL = New String(" "c, 325)
        tem1 = New String(" "c, 600)
        TEM = New String(" "c, 600)
        tem2 = New String(" "c, 600)
        cadena = New String(" "c, 150)
        cad2 = New String(" "c, 140)
        cad3 = New String(" "c, 140)
        cadena3 = New String(" "c, 65)

        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        ' TRASP is a department code compared with positions 191-192 of each payroll record.
        Input(1, TRASP)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        ' RP is compared with positions 489-490 of the record, together with TRASP.
        Input(1, RP)
        FileClose(1)

        ' Pads or cuts RP to exactly two characters, so "5" becomes "5 " and can match a
        ' two-character slice.
        RP = Strings.Left(RP + "  ", 2)

        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        ' faltas picks the label for the AhoP deduction: 0 or 3 print "Pension Alimenticia", any
        ' other value "Fondo de Ahorro". Values 1 or 2 also trigger the accumulated savings line
        ' when AhoP is positive.
        Input(1, faltas)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        ' isr plays the same role for AhoP1 that faltas plays for AhoP.
        Input(1, isr)
        FileClose(1)

        'textos de percepciones
        FileOpen(1, La400.Text + "PERCEB" + FC + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        ' Record 1 holds six 19-character earning labels at a 20-character stride, starting at 1,
        ' 21, 41 and so on.
        FileGet(1, cad2, 1, True)
        FileClose()

        A1 = Mid(cad2, 1, 19)
        A2 = Mid(cad2, 21, 19)
        A3 = Mid(cad2, 41, 19)
        A4 = Mid(cad2, 61, 19)
        A5 = Mid(cad2, 81, 19)
        A6 = Mid(cad2, 101, 19)
        FileClose(1)

        'textos de deducciones
        FileOpen(1, La400.Text + "DEDUCB" + FC + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        ' Record 1 holds seven 19-character deduction labels with the same 20-character stride.
        FileGet(1, cad3, 1, True)
        FileClose()

        B1 = Mid(cad3, 1, 19)
        B2 = Mid(cad3, 21, 19)
        B3 = Mid(cad3, 41, 19)
        B4 = Mid(cad3, 61, 19)
        B5 = Mid(cad3, 81, 19)
        B6 = Mid(cad3, 101, 19)
        B7 = Mid(cad3, 121, 19)
        FileClose(1)

        ' Without a single-employee key, TRASP is left-padded to two digits, so "5" becomes "05".
        ' With a key the department filter is cleared.
        If regSel = "" Then
            TRASP = Strings.Right("00" + TRASP, 2)
        Else
            TRASP = ""
        End If

        'arreglos para percepciones y deducciones
        Dim sueldo33(50) As String
        Dim sueldo34(100) As String

        FileOpen(1, La400.Text + "CIA" + FC + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        ' Company record 1: name at 1-45, ptrn at 58-70, RFC at 86-100 and regImss at 114-128.
        ' regPat at 307-324 lies beyond the 255 characters kept in acepta, so it is read from SAL.
        FileGet(1, SAL, 1, True)
        acepta = Strings.Left(SAL, 255)
        FileClose(1)

        FileOpen(1, La400.Text + "FEDIA" + FC + ".TXT", OpenMode.Input)
        ' The last two characters of pt choose the history file opened on channel 6.
        Input(1, pt)
        FileClose(1)

        'cia,ptrn,rfc
        desmadre = 0
        cia = Mid(acepta, 1, 45)
        ptrn = Mid(acepta, 58, 13)
        RFC = Mid(acepta, 86, 15)
        regImss = Mid(acepta, 114, 15)
        FileClose(1)
        rfc14 = Mid(acepta, 86, 14)
        regPat = Mid(SAL, 307, 18)

        ' Every receipt line is also written as plain text to this file. The first page starts it
        ' anew and later pages add to it.
        If RC1 = 0 Then
            FileOpen(7, La400.Text + "RECIBO" + FC + ".TXT", OpenMode.Output)
        Else
            FileOpen(7, La400.Text + "RECIBO" + FC + ".TXT", OpenMode.Append)
        End If

        arch = "MSTNOM" + FC + ".TXT"
        ' Employee master, searched linearly in BuscaNom by the four-character key at the start of
        ' each record.
        FileOpen(2, La400.Text + arch, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)

        uno = 1
        renglonD = 1
        renglonA = 1
        Naa = Space(3)

        ' History records are binary-searched in VerHistorial. The search relies on the file being
        ' sorted by its first four characters.
        FileOpen(6, La400.Text + "NOM" + Strings.Right(pt, 2) + FC + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        desdisk = 1
        desLn = 1

        ' Payroll records. Their count LOF/600 bounds RC1 and the progress bar.
        FileOpen(1, La400.Text + "NOMAS" + FC + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)

        ' Incrementing before the first read makes the first page start at record 1. Later pages
        ' skip the record printed last, because Salir1 is reached without advancing RC1.
        RC1 += 1
        Tot = 0
        MaxT = 1
        Band11 = 1

        'Progress Bar***************************************
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = LOF(1) / 600
        Me.ProgressBar1.Visible = True
        '****************************************************

        'formato numerico para convertir a vista
        Dim mask As String = "####,###.##"
        'departamentos
        FileOpen(3, La400.Text + "MSTDEP" + FC + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        ' The labelled blocks below are not in execution order. Flow always starts at Inicio and
        ' moves by GoTo.
        GoTo Inicio

Depto:
        ' The department code is taken from positions 191-192. The scan in Pako1 restarts at
        ' record 1 and clears the department text before searching.
        d2 = Mid(TEM, 191, 2)
        recDep = 1
        TXTprima = ""
        GoTo Pako1

Encabezado:
        dept_txt = TXTprima
        rfcCorto = Strings.Left(RFC, 11)
        ' Six-character values are split into pairs, so 123456 becomes 12/34/56. dato5 and dato6
        ' were last set in Next1 from the current payroll record.
        dato5 = Strings.Left(dato5, 2) + "/" + Mid(dato5, 3, 2) + "/" + Strings.Right(dato5, 2)
        dato6 = Strings.Left(dato6, 2) + "/" + Mid(dato6, 3, 2) + "/" + Strings.Right(dato6, 2)
        posY += lineas_parte_media.GetHeight(e.Graphics)
        ' Company name, then employer data with the period on the next row. Both rows are drawn
        ' one unit right of the other text.
        e.Graphics.DrawString(espacio + Space(20) + cia, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1 + 1, posY)
        posY += alto_font
        e.Graphics.DrawString(espacio + Space(20) + ptrn + " " + regPat + " " + rfcCorto + Space(6) + dato5 + " AL " + dato6, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1 + 1, posY)
        posY += alto_font
        nnnom2 = cia + ptrn + " " + regPat + " " + rfcCorto
        F1 = dept_txt + "COMPROBANTE DE PERCEPCIONES DEL " + dato5 + " AL " + dato6
        encab = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        guiones = New String("-"c, 92)
        ' The text copy gets a four-line header per receipt: company data, department and period,
        ' column titles, and 92 dashes.
        PrintLine(7, nnnom2)
        PrintLine(7, F1)
        PrintLine(7, encab)
        PrintLine(7, guiones)
        GoTo Siguiente13

Inicio:
        ' Past the last record, RT = 1 routes through Resize to Fin8 and Fuera without setting
        ' HasMorePages, so printing stops.
        If RC1 > LOF(1) / 600 Then
            RT = 1
            GoTo Resize
        End If
        'leer bd original
        FileGet(1, TEM, RC1, True)

        ' desdisk1 is set here and not read again in this method.
        desdisk1 = 1

        ' With a department filter, a record must match both TRASP at 191 and RP at 489.
        ' Otherwise, with a single-employee key, its first four characters must match. With
        ' neither filter, every record goes on to Proceso.
        If TRASP = "" Or TRASP = "00" Then

        Else
            If Mid(TEM, 191, 2) = TRASP And Mid(TEM, 489, 2) = RP Then
                GoTo Proceso
            End If
            GoTo Siguiente2
        End If

        If regSel = "" Then

        Else
            If Strings.Left(TEM, 4) = regSel Then
                GoTo Proceso
            End If
            GoTo Siguiente2
        End If

Proceso:
        ' Banderita stays 0 until the first receipt on the page finishes. After that, each
        ' accepted record detours through Resize with RT = 2 so Band11 advances before Next1.
        If Banderita = 0 Then

        Else
            Banderita11 = 1
            RT = 2
            GoTo Resize
        End If

Next1:
        ' Fields are fixed-position slices. Naa's three spaces pad the 8-character fields to 11,
        ' the width of the other amount fields, so every amount lines up after a 19-character
        ' label.
        a8 = 1
        grup = Mid(TEM, 197, 8)
        gg2 = Mid(TEM, 205, 8)

        NOMD = Mid(TEM, 1, 4)
        Sdoini = Mid(TEM, 18, 8)
        BCA = Mid(TEM, 26, 8)
        DESC = Mid(TEM, 481, 8)
        NOMBRE = Mid(TEM, 36, 11)
        BD = Mid(TEM, 48, 11)
        ADE = Mid(TEM, 60, 11)
        disco = Mid(TEM, 489, 2)
        desctoT = Naa + Mid(TEM, 491, 8)

        dato8 = Mid(TEM, 12, 6)
        dato9 = Mid(TEM, 425, 6)
        InsAd = Mid(TEM, 72, 11)
        rubr05 = Mid(TEM, 156, 11)
        prima_v = Mid(TEM, 108, 11)
        prima20 = Mid(TEM, 84, 11)
        aguinaldo = Mid(TEM, 96, 11)
        Adg = Naa + Mid(TEM, 501, 8)
        Asr = Naa + Mid(TEM, 509, 8)
        Asr1 = Naa + Mid(TEM, 517, 8)
        Asr2 = Naa + Mid(TEM, 525, 8)
        Asr3 = Naa + Mid(TEM, 533, 8)
        Asr4 = Naa + Mid(TEM, 541, 8)
        Vacac = Mid(TEM, 222, 11)
        Rubro_adic = Mid(TEM, 234, 11)
        rubr06 = Mid(TEM, 246, 11)
        suma_fal = Mid(TEM, 438, 11)
        rubr08 = Mid(TEM, 258, 11)
        rubr11 = Mid(TEM, 270, 11)
        th = Naa + Mid(TEM, 281, 8)
        ' The overtime field is fixed at zero rather than read from the record.
        he = Naa + "     .00"
        hdom = Mid(TEM, 180, 11)
        THD = Naa + Mid(TEM, 289, 8)
        HED = Naa + Mid(TEM, 345, 8)
        HT = Naa + Mid(TEM, 353, 8)
        TT = Naa + Mid(TEM, 361, 8)
        TTD = Naa + Mid(TEM, 449, 8)
        prima20a = Mid(TEM, 84, 11)
        rubr08a = Mid(TEM, 270, 11)

        If inss <> "S" Then
            prima20 = "       0.00"
            prima20a = "       0.00"
            prima_antig = Mid(TEM, 84, 11)
        End If

        AhoP = Naa + Mid(TEM, 417, 8)
        AhoP1 = Naa + Mid(TEM, 337, 8)
        PTU2 = Mid(TEM, 120, 11)
        septimo = Mid(TEM, 144, 11)
        septimoD = Naa + Mid(TEM, 409, 8)
        prima_d = Naa + Mid(TEM, 457, 8)
        prima_ant = Naa + Mid(TEM, 465, 8)

        rubr21 = Mid(TEM, 131, 12)
        rubr19 = Mid(TEM, 168, 11)

        d2 = Mid(TEM, 191, 2)

        EXENTO = Mid(TEM, 297, 8)
        GRAVA = Mid(TEM, 305, 8)

        sueld1 = Mid(TEM, 213, 8)
        If Val(BD) > 0 And Val(sueld1) > 0 Then
            ' Daily rate is BD divided by the day count at 213. For example, BD 700 and sueld1 7
            ' give 100. A zero or negative operand gives 0 and avoids division by zero.
            sueldoDiario = Val(BD) / Val(sueld1)
        Else
            sueldoDiario = 0
        End If
        'INTEGRACION DIARIA
        BASE = Val(Sdoini) + sueldoDiario
        MT = 8
        NUMEROS2(CAD, BASE, MT)
        Sdoini = CAD

        dato5 = Mid(TEM, 6, 6)
        dato6 = Mid(TEM, 12, 6)

        dato5T = dato5
        dato6T = dato6

        fondo_a = Mid(TEM, 374, 11)
        inden_90 = Mid(TEM, 386, 11)
        inden_20 = Mid(TEM, 398, 11)

        ' On the Proceso path either Banderita is 0 or Banderita11 was just set to 1, so the
        ' employee lookup and header run. Pin0 is the continuation that skips them.
        If Banderita = 0 Or Banderita11 = 1 Then
            GoTo BuscaNom
        End If

Pin0:
        ' Continues straight into the earnings and deductions block.
        pin = 0
        GoTo Arriba1

NoProc:
        ' Reached after each receipt's arrays are cleared. cnt counts receipts on this page: with
        ' REC 1 or 3 the page ends at 2, otherwise at 3, or earlier at the end of the file. With a
        ' single-employee key, the scan simply continues until the records run out.
        nomd0 = Mid(TEM, 1, 4)
        Banderita = 1
        Tot = 1
        pin1 = 0
        cnt += 1
        If regSel = "" Then
            If constante = 1 Then
                GoTo Siguiente2
            ElseIf Val(REC) = 1 Or Val(REC) = 3 Then
                If cnt = 2 OrElse RC1 > LOF(1) / 600 Then
                    GoTo Salir1
                Else
                    GoTo Siguiente2
                End If
            Else
                If cnt = 3 OrElse RC1 > LOF(1) / 600 Then
                    GoTo Salir1
                End If
            End If
        End If

Siguiente2:
        ' Advances to the next payroll record and loops back to the filter.
        Me.ProgressBar1.Value = RC1
        RC1 += 1
        GoTo Inicio

BuscaNom:
        ' uno is kept after a match, so each search resumes at the previous match. A key lying
        ' before that position is only reached after wrapping, so the master should list employees
        ' in payroll order.
        If uno > LOF(2) / 600 Then
            ' Key not found: the header and name lines are skipped, but the earnings and
            ' deductions are still printed, all overtime as double; the next key is searched
            ' from record 1.
            Banderita11 = 0
            uno = 1 : sindiciTSueldo = hdom : isrTsueldo = ""
            GoTo Pin0
        End If
        FileGet(2, tem1, uno, True)
        ' Only the four-character key is compared; the rest of the master record is used in
        ' Siguiente13.
        If Strings.Left(tem1, 4) = Strings.Left(TEM, 4) Then
            GoTo Depto
        End If
        GoTo SigNom

Siguiente13:
        'nombre del empleado
        Fam = Mid(tem1, 6, 22) + Mid(tem1, 127, 15)
        For ix = 1 To Len(Fam)
            If Mid(Fam, ix, 1) = "$" Then
                Mid(Fam, ix, 1) = " "
            End If
        Next
        nombreE = Fam
        NU = Mid(tem1, 28, 10) + Mid(tem1, 124, 3)
        imss_e = Mid(tem1, 38, 11)
        imss2_e = Mid(tem1, 50, 11)
        curp_e = Mid(tem1, 93, 18)
        puesto_e = Mid(tem1, 161, 20)
        ffechaL = Mid(tem1, 73, 6)
        fecha_baja = ffechaL
        ' Hours come from two two-digit fields, hours and minutes, capped at 8. For example, "07"
        ' and "30" give 7.5.
        hs = Val(Mid(tem1, 157, 2))
        hs1 = Val(Mid(tem1, 159, 2))
        horas = hs + hs1 / 60
        If horas > 8 Then
            horas = 8
        End If

        ' Double-time pay is BCA × (EXENTO / hours) × 2. For example, BCA 3, EXENTO 800 and 8
        ' hours give 3 × 100 × 2 = 600. Triple-time is the rest of hdom, so hdom 1000 leaves 400.
        ' Without DESC or hours, all of hdom counts as double and triple is 0.
        If Val(DESC) > 0 And horas > 0 Then
            BASE = Val(BCA) * (Val(EXENTO) / horas) * 2
            MT = 11
            NUMEROS(CAD, BASE, MT)
            sindiciTSueldo = CAD
        Else
            BASE = Val(hdom)
            MT = 11
            NUMEROS(CAD, BASE, MT)
            sindiciTSueldo = CAD
        End If

        BASE = Val(hdom) - Val(sindiciTSueldo)
        MT = 11
        NUMEROS(CAD, BASE, MT)
        isrTsueldo = CAD

        ' Formatted only after fecha_baja took the raw six-character value that VerHistorial
        ' needs.
        ffechaL = Strings.Left(ffechaL, 2) + "/" + Mid(ffechaL, 3, 2) + "/" + Strings.Right(ffechaL, 2)

        BASE = Val(BCA)
        largo = 8
        NUMEROS(CAD, BASE, largo)
        sueldoDiario2 = CAD

        BASE = Val(DESC)
        largo = 8
        NUMEROS(CAD, BASE, largo)
        sindiciTotal = CAD

        posY += alto_font
        ' Name row, then a blank row, then job, start date, day fields, integrated rate, group and
        ' the last five characters of two rates.
        e.Graphics.DrawString(espacio + Space(3) + Strings.Left(nombreE, 32) + " " + NU + "   " + curp_e + "   " + imss_e, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        posY += alto_font
        posY += alto_font
        ' Uses the unformatted group codes, showing only the last three characters of each around
        ' a colon.
        e.Graphics.DrawString(espacio + Space(3) + puesto_e + "   " + ffechaL + "     " + EXENTO + "     " + GRAVA + "   " + Sdoini + "    " + Strings.Right(grup, 3) + ":" + Strings.Right(gg2, 3) + "   " + Strings.Right(sueldoDiario2, 5) + Strings.Right(sindiciTotal, 5), lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)

        nnnom2 = Mid(tem1, 1, 4) + " " + nombreE + " " + puesto_e + EXENTO + Space(16) + Strings.Right(sueldoDiario2, 5)
        ' NU is rebuilt from its pieces (4, 6 and 3 characters), so it prints unchanged in the
        ' text copy.
        F1 = ffechaL + " " + curp_e + " " + Strings.Left(NU, 4) + Mid(NU, 5, 6) + Mid(NU, 11, 3) + " " + imss_e + " " + GRAVA + "    " + Sdoini + "    " + Strings.Right(grup, 3) + ":" + Strings.Right(gg2, 3) + "  " + Strings.Right(sindiciTotal, 5)
        PrintLine(7, nnnom2)
        PrintLine(7, F1)

        Banderita11 = 0
        GoTo Pin0

SigNom:
        ' Moves to the next master record and searches again.
        uno += 1
        GoTo BuscaNom

Resize:
        ' Band11 counts rows used on the page: 27 per receipt for REC 1 or 3, 18 otherwise,
        ' wrapping to 1 past 53. With REC 0 it runs 1, 19, 37, 55, then resets to 1. With REC 1 it
        ' runs 1, 28, 55, then resets to 1.
        If Val(REC) = 1 Or Val(REC) = 3 Then
            Band11 += 27
        Else
            Band11 += 18
        End If

        If Val(REC) = 1 Or Val(REC) = 3 Then

        Else
            If Band11 > 53 Then
                Band11 = 1
                GoTo Phart1
            End If
        End If

        If Band11 > 53 Then
            Band11 = 1
        End If
Phart1:
        ' RT says who came here: 1 means the records ran out, 2 means an accepted record is
        ' waiting in Next1.
        If RT = 1 Then
            GoTo Fin8
        ElseIf RT = 2 Then
            GoTo Next1
        End If
' A linear scan of the 150-byte department records for the code at position 4. If nothing matches,
' TXTprima stays empty.
Pako1:
        Do
            If recDep > LOF(3) / 150 Or recDep < 1 Then
                GoTo Encabezado
            End If

            FileGet(3, cadena, recDep, True)

            ' The code is at 4-5 and the 40-character name at 12-51. The first match wins.
            If Mid(cadena, 4, 2) = d2 Then
                TXTprima = Mid(cadena, 12, 40)
            Else
                GoTo siguiente4
            End If

            GoTo Encabezado
siguiente4:
            recDep += 1
        Loop

Arriba1:
        ' Three row steps leave room between the header block and the two columns.
        posY += alto_font
        posY += alto_font
        posY += alto_font
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")

        ' The sueldo row shows PTU2 minus the septimo amount, which gets its own row. The IMSS
        ' amount Pd2 is septimo plus TT.
        BASE = Val(PTU2) - Val(prima_d)
        largo = 11
        NUMEROS(CAD, BASE, largo)
        sueldoP = CAD

        BASE = Val(septimo) + Val(TT)
        largo = 11
        NUMEROS(CAD, BASE, largo)
        Pd2 = CAD

        'percepciones**********************************************************************
        If Val(sueldoP) > 0 Then
            ' Each row is a 19-character label followed by an 11-character amount, added only when
            ' the amount is positive. Zero lines never take a slot.
            sueldo33(renglonA) = "Sueldo             " + sueldoP
            renglonA += 1
        End If

        If Val(prima_d) > 0 Then
            sueldo33(renglonA) = "Septimo Dia        " + prima_d
            renglonA += 1
        End If

        If Val(sindiciTSueldo) > 0 Then
            sueldo33(renglonA) = "Horas Extras Dobles" + sindiciTSueldo
            renglonA += 1
        End If

        If Val(isrTsueldo) > 0 Then
            sueldo33(renglonA) = "Horas Extras Triple" + isrTsueldo
            renglonA += 1
        End If

        ' A1 to A6 and B1 to B7 are the labels read from the PERCEB and DEDUCB files for the
        ' company.
        If Val(Vacac) > 0 Then 'A1
            sueldo33(renglonA) = A1 + Vacac
            renglonA += 1
        End If

        If Val(Rubro_adic) > 0 Then 'A2
            sueldo33(renglonA) = A2 + Rubro_adic
            renglonA += 1
        End If

        If Val(NOMBRE) > 0 Then 'A3
            sueldo33(renglonA) = A3 + NOMBRE
            renglonA += 1
        End If

        If Val(rubr06) > 0 Then 'A4
            sueldo33(renglonA) = A4 + rubr06
            renglonA += 1
        End If

        If Val(suma_fal) > 0 Then 'A6
            sueldo33(renglonA) = A6 + suma_fal
            renglonA += 1
        End If

        If Val(Adg) > 0 Then
            sueldo33(renglonA) = "ISR A FAVOR ANUAL  " + Adg
            renglonA += 1
        End If

        If Val(Asr) > 0 Then
            sueldo33(renglonA) = "ISR AJUSTADO SUBSID" + Asr
            renglonA += 1
        End If

        If Val(Asr1) > 0 Then
            sueldo33(renglonA) = "SUBSIDI PAG. ERROR " + Asr1
            renglonA += 1
        End If

        If Val(rubr08) > 0 Then
            sueldo33(renglonA) = "PTU                " + rubr08
            renglonA += 1
        End If

        If Val(ADE) > 0 Then
            sueldo33(renglonA) = "Aguinaldo          " + ADE
            renglonA += 1
        End If

        ' Vacations are BD minus the vacation seventh-day amount, which prints on its own row.
        BASE = Val(BD) - Val(prima_ant)
        largo = 11
        NUMEROS(CAD, BASE, largo)
        vac = CAD
        If Val(vac) > 0 Then
            sueldo33(renglonA) = "Vacaciones         " + vac
            renglonA += 1
        End If

        If Val(prima_ant) > 0 Then
            sueldo33(renglonA) = "Septimo Dia Vac.   " + prima_ant
            renglonA += 1
        End If

        If Val(aguinaldo) > 0 Then
            sueldo33(renglonA) = "Prima Vacacional   " + aguinaldo
            renglonA += 1
        End If

        If Val(InsAd) > 0 Then
            sueldo33(renglonA) = "Prima Dominical    " + InsAd
            renglonA += 1
        End If

        If Val(prima20) > 0 Then 'A5
            sueldo33(renglonA) = A5 + prima20
            renglonA += 1
        End If

        If Val(rubr08a) > 0 Then
            sueldo33(renglonA) = "Subsidio P/ Empleo " + rubr08a
            renglonA += 1
        End If

        If Val(fondo_a) > 0 Then
            sueldo33(renglonA) = "Indem 90 Dias      " + fondo_a
            renglonA += 1
        End If

        If Val(inden_90) > 0 Then
            sueldo33(renglonA) = "Indem 20 Dias      " + inden_90
            renglonA += 1
        End If

        If Val(inden_20) > 0 Then
            sueldo33(renglonA) = "Prima Antiguedad   " + inden_20
            renglonA += 1
        End If

        ' A leading "-" in the 12-character field turns it into an employment-subsidy earning. Its
        ' last 11 characters become DX and PsubndX is zero. Otherwise those 11 characters are ISR
        ' (PsubndX) and DX is zero.
        If Strings.Left(rubr21, 1) = "-" Then
            DX = Strings.Right(rubr21, 11)
            PsubndX = "      0.0"
            sueldo33(renglonA) = "Subsidio P/ Empleo " + DX
            renglonA += 1
        Else
            PsubndX = Strings.Right(rubr21, 11)
            DX = "        .00"
        End If

        'deducciones**********************************************************************
        If Strings.Left(rubr21, 1) = "-" Then

        Else
            ' ISR is listed only for a non-negative, positive value. The negative case was already
            ' shown as an earning.
            If Val(Strings.Right(rubr21, 11)) > 0 Then
                sueldo34(renglonD) = "ISR                " + Strings.Right(rubr21, 11)
                renglonD += 1
            End If
        End If

        If Val(septimo) + Val(TT) > 0 Then
            sueldo34(renglonD) = "IMSS               " + Pd2
            renglonD += 1
        End If

        If Val(TTD) > 0 Then
            sueldo34(renglonD) = B6 + TTD
            renglonD += 1
        End If

        If Val(Asr2) > 0 Then
            sueldo34(renglonD) = "ISR A PAGAR ANUAL  " + Asr2
            renglonD += 1
        End If

        If Val(Asr3) > 0 Then
            sueldo34(renglonD) = "AJUSTE AL SUBSIDIO " + Asr3
            renglonD += 1
        End If

        If Val(Asr4) > 0 Then
            sueldo34(renglonD) = "AJUSTE EN SUB.PAGAD" + Asr4
            renglonD += 1
        End If

        If Val(rubr19) > 0 Then
            sueldo34(renglonD) = "INFONAVIT          " + rubr19
            renglonD += 1
        End If

        If Val(prima_v) > 0 Then
            sueldo34(renglonD) = "FONACOT 1          " + prima_v
            renglonD += 1
        End If

        If Val(septimoD) > 0 Then
            sueldo34(renglonD) = B5 + septimoD
            renglonD += 1
        End If

        If Val(rubr05) > 0 Then
            sueldo34(renglonD) = B1 + rubr05
            renglonD += 1
        End If

        If Val(th) > 0 Then
            sueldo34(renglonD) = B2 + th
            renglonD += 1
        End If

        If Val(THD) > 0 Then
            sueldo34(renglonD) = B3 + THD
            renglonD += 1
        End If

        ' The label depends on faltas, while the amount is AhoP. A second savings field, AhoP1, is
        ' labelled the same way from isr below.
        If faltas = 0 Or faltas = 3 Then
            SM = "Pension Alimenticia"
        Else
            SM = "Fondo de Ahorro    "
        End If

        If Val(AhoP) > 0 Then
            sueldo34(renglonD) = SM + AhoP
            renglonD += 1
        End If

        If isr = 0 Or isr = 3 Then
            SM2 = "Pension Alimenticia"
        Else
            SM2 = "Fondo de Ahorro    "
        End If

        If Val(AhoP1) > 0 Then
            sueldo34(renglonD) = SM2 + AhoP1
            renglonD += 1
        End If

        If Val(HT) > 0 Then
            sueldo34(renglonD) = B4 + HT
            renglonD += 1
        End If

        If Val(HED) > 0 Then
            sueldo34(renglonD) = B7 + HED
            renglonD += 1
        End If

        ' The longer list drives the printing loop. When both have the same length, Segundo1
        ' handles it. Each row pairs slot MT of both arrays, and a missing side prints blank.
        If renglonA > renglonD Then

        Else
            GoTo Segundo1
        End If

        MT = 1
        Do
            If MT = renglonA Then
                Exit Do
            End If
            ' Mid(x, 22, 9) drops the first two characters of the 11-wide amount. For example, "
            ' 1500.00" prints as "  1500.00".
            nnnom2 = Space(2) + Mid(sueldo33(MT), 1, 19) + Mid(sueldo33(MT), 22, 9)

            If MT >= renglonD Then
                F1 = " "
            Else
                F1 = Space(9) + Mid(sueldo34(MT), 1, 19) + Mid(sueldo34(MT), 22, 9)
            End If

            e.Graphics.DrawString(espacio + nnnom2 + F1, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
            posY += alto_font
            PrintLine(7, nnnom2 + F1)

            MT += 1
        Loop While MT <= 24

Fin1:
        If Val(REC) = 1 Or Val(REC) = 3 Then
            GoTo Fin11
        End If

        ' Non-pesos layouts pad with blank rows up to ch_p, one row fewer for the third receipt of
        ' a group (ren12 = 2).
        lim = ch_p
        If ren12 = 2 Then
            lim = ch_p - 1
        End If

        For ren = MT To lim
            e.Graphics.DrawString(espacio + " ", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
            posY += alto_font
            nnnom2 = " "
            PrintLine(7, nnnom2)
        Next
        GoTo Fin11

Segundo1:
        MT = 1
        Do
            If MT = renglonD Then
                GoTo Fin1
            End If
            If MT >= renglonA Then
                nnnom2 = Space(30)
            Else
                nnnom2 = Space(2) + Mid(sueldo33(MT), 1, 19) + Mid(sueldo33(MT), 22, 9)
            End If
            e.Graphics.DrawString(espacio + nnnom2 + Space(9) + Mid(sueldo34(MT), 1, 19) + Mid(sueldo34(MT), 22, 9), lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
            posY += alto_font
            F1 = Space(9) + Mid(sueldo34(MT), 1, 19) + Mid(sueldo34(MT), 22, 9)
            PrintLine(7, nnnom2 + F1)

            MT += 1
        Loop While MT <= 24

Fin11:
        If Val(REC) = 1 Or Val(REC) = 3 Then
            ' Pesos layouts pad with blank rows up to lcmde instead.
            For ren = MT To lcmde
                e.Graphics.DrawString(espacio + " ", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
                PrintLine(7, " ")
                posY += alto_font
            Next
        End If

        'totales********************************************************************************************************
        nnnom2 = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, nnnom2)
        ' Earnings total includes all of hdom (double plus triple), BD (vacations plus vacation
        ' seventh day), and PTU2 and DX added next.
        sumaP = Val(hdom) + Val(Vacac) + Val(Rubro_adic) + Val(NOMBRE) + Val(rubr06) + Val(suma_fal) + Val(rubr08) + Val(ADE) + Val(BD) + Val(aguinaldo) + Val(InsAd) + Val(Adg) + Val(Asr) + Val(Asr1) + Val(prima20) + Val(rubr08a) + Val(fondo_a) + Val(inden_90) + Val(inden_20)
        ' Net equals total earnings minus total deductions. For example, earnings 1500 and
        ' deductions 200 give NT 1300.
        MT1 = Val(PTU2) + sumaP + Val(DX) - (Val(septimo) + Val(rubr05) + Val(HED) + Val(HT) + Val(TT) + Val(TTD) + Val(Asr2) + Val(Asr3) + Val(Asr4) + Val(AhoP) + Val(AhoP1) + Val(th) + Val(THD) + Val(rubr19) + Val(prima_v) + Val(septimoD) + Val(PsubndX))

        BASE = Val(PTU2) + sumaP + Val(DX)
        largo = 11
        NUMEROS(CAD, BASE, largo)
        TD = CAD
        BASE = Val(septimo) + Val(PsubndX) + Val(rubr05) + Val(HED) + Val(HT) + Val(TT) + Val(TTD) + Val(Asr2) + Val(Asr3) + Val(Asr4) + Val(AhoP) + Val(AhoP1) + Val(th) + Val(THD) + Val(rubr19) + Val(prima_v) + Val(septimoD)
        largo = 11
        NUMEROS(CAD, BASE, largo)
        TDed = CAD

        BASE = MT1
        largo = 11
        NUMEROS(CAD, BASE, largo)
        NT = CAD

        e.Graphics.DrawString(espacio + Space(19) + TD + Space(26) + TDed, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        posY += alto_font

        nnnom2 = Space(30) + "                    " + TD + Space(3) + "                 " + TDed
        PrintLine(7, nnnom2)

        nnnom2 = "                          " + Space(37) + "                  -----------"
        PrintLine(7, nnnom2)

        If Val(REC) = 1 Or Val(REC) = 3 Then

        Else
            GoTo SinPesos
        End If

        posY += alto_font
        ' The net amount is overprinted one unit to the right.
        e.Graphics.DrawString(espacio + "Subsidio P/ Empleo calculado         = " + desctoT + Space(13) + "NETO A PAGAR     $" + NT, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        e.Graphics.DrawString(espacio + "                                     = " + Space(24) + "NETO A PAGAR     $" + NT, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1 + 1, posY)
        nnnom2 = "Subsidio P/ Empleo calculado         = "
        F1 = desctoT
        encab = Space(13) + "NETO A PAGAR     $" + NT
        PrintLine(7, nnnom2 + F1 + encab)

        ' If AhoP qualifies, its history sum is fetched (Automat 1), then Fin2 checks AhoP1
        ' (Automat 4). If only AhoP1 qualifies, the flow jumps to Fin2. With neither, a blank row
        ' and a rule go out and flow continues at Fin3.
        If (faltas = 1 Or faltas = 2) And Val(AhoP) > 0 Then
        Else
            If (isr = 1 Or isr = 2) And Val(AhoP1) > 0 Then
                GoTo Fin2
            End If
            posY += alto_font
            e.Graphics.DrawString(espacio + Space(62) + "                   ", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
            PrintLine(7, Space(62) + "                   ===========")
            GoTo Fin3
        End If

        Np = 0
        codn = Strings.Left(tem1, 4)
        ' Automat is the return selector: VerHistorial ends at Salida_of3, which jumps to Auto1
        ' through Auto4 by its value.
        Automat = 1
        GoTo VerHistorial
Auto1:
        ' Accumulated savings is twice the sum of past history amounts plus the current amount.
        ' For example, Np 300 and AhoP 50 give 700.
        BASE = Np * 2 + Val(AhoP) * 2
        largo = 11
        NUMEROS(CAD, BASE, largo)
        cad1 = CAD

        posY += alto_font
        e.Graphics.DrawString(espacio + "                          Ahorro Patron " + AhoP + " Ahorro Acumulado " + cad1, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        nnnom2 = "                          Ahorro Patron " + AhoP + " Ahorro Acumulado " + cad1 + "==========="
        PrintLine(7, nnnom2)
Fin2:
        If (isr = 1 Or isr = 2) And Val(AhoP1) > 0 Then

        Else
            GoTo Fin3
        End If
        Np1 = 0
        codn = Strings.Left(tem1, 4)
        Automat = 4
        GoTo VerHistorial

Auto4:
        ' Same doubling for the second savings field, using Np1 and AhoP1.
        BASE = Np1 * 2 + Val(AhoP1) * 2
        largo = 11
        NUMEROS(CAD, BASE, largo)
        cadAho = CAD

        posY += alto_font
        e.Graphics.DrawString(espacio + "                          Ahorro Patron " + AhoP1 + " Ahorro Acumulado " + cadAho, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        nnnom2 = "                          Ahorro Patron " + AhoP1 + " Ahorro Acumulado " + cadAho + "==========="
        PrintLine(7, nnnom2)
Fin3:
        posY += alto_font
        ' Signature block: company line, three rows of two 32-character fields, a blank row, the
        ' line and the caption.
        e.Graphics.DrawString(espacio + Space(18) + "Recibi de " + cia, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, "Recibi de " + cia)

        posY += alto_font
        e.Graphics.DrawString(espacio + Space(18) + Strings.Left(dest, 32) + Strings.Left(dept, 32), lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, Space(18) + Strings.Left(dest, 32) + Strings.Left(dept, 32))
        posY += alto_font
        e.Graphics.DrawString(espacio + Space(18) + Strings.Left(dep, 32) + Strings.Left(pla, 32), lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, Space(18) + Strings.Left(dep, 32) + Strings.Left(pla, 32))
        posY += alto_font
        e.Graphics.DrawString(espacio + Space(18) + Strings.Left(nomb, 32) + Strings.Left(nomc, 32), lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, Space(18) + Strings.Left(nomb, 32) + Strings.Left(nomc, 32))

        posY += alto_font
        e.Graphics.DrawString(espacio + " ", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, " ")

        posY += alto_font
        e.Graphics.DrawString(espacio + Space(38) + "_________________________", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, Space(38) + "-------------------------")
        posY += alto_font
        e.Graphics.DrawString(espacio + Space(38) + "  RECIBI DE CONFORMIDAD. ", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        PrintLine(7, Space(38) + "  RECIBI DE CONFORMIDAD. ")
        ' ren12 counts finished receipts for the spacing rule in Fin4.
        ren12 += 1
        GoTo Fin4

SinPesos:
        ' Non-pesos footer: one row with the subsidy figure and the net amount, with no signature
        ' block.
        e.Graphics.DrawString(espacio + Space(2) + "Sub p/ Empleo calculado =" + Strings.Right(desctoT, 8) + "                     " + NT, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        posY += alto_font

        nnnom2 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(desctoT, 8) + "   NETO A PAGAR $" + NT
        PrintLine(7, nnnom2)

        ren12 += 1
        GoTo Fin4

Auto2:
        ' Return point for Automat 2. It computes the AhoP total and, when AhoP1 also qualifies,
        ' fetches that total with Automat 3.
        BASE = Np * 2 + Val(AhoP) * 2
        largo = 11
        NUMEROS(CAD, BASE, largo)
        cad1 = CAD

        If (isr = 1 Or isr = 2) And Val(AhoP1) > 0 Then

        Else
            GoTo Fin6
        End If

        Np1 = 0
        codn = Strings.Left(tem1, 4)
        Automat = 3
        GoTo VerHistorial

Auto3:
        BASE = Np1 * 2 + Val(AhoP1) * 2
        largo = 11
        NUMEROS(CAD, BASE, largo)
        cadAho = CAD

Fin6:
        ' Chooses which savings line, if any, is printed beside the signature caption in the text
        ' copy.
        If (faltas = 1 Or faltas = 2) And Val(AhoP) > 0 Then

        Else
            If (isr = 1 Or isr = 2) And Val(AhoP1) > 0 Then
                GoTo No_peso1
            End If
            posY += alto_font
            e.Graphics.DrawString(espacio + "                         " + Space(37) + "                  ", lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
            nnnom2 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, nnnom2)
            ren12 += 1
            GoTo Fin4
        End If

        posY += alto_font
        e.Graphics.DrawString(espacio + "                          Ahorro Patron " + AhoP + " Ahorro Acumulado " + cad1, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        nnnom2 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + AhoP + " Ahorro Acumulado " + cad1 + "==========="
        PrintLine(7, nnnom2)
        ren12 += 1
        GoTo Fin4

No_peso1:
        posY += alto_font
        e.Graphics.DrawString(espacio + "                          Ahorro Patron " + AhoP1 + " Ahorro Acumulado " + cadAho, lineas_parte_Arriba, System.Drawing.Brushes.Black, pr1, posY)
        nnnom2 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + AhoP1 + " Ahorro Acumulado " + cadAho + "==========="
        PrintLine(7, nnnom2)
        ren12 += 1
Fin4:
        ' For REC 0 or 2, every third receipt resets ren12 and gets no gap. Otherwise ahor_r blank
        ' rows are added, except for REC 1 or 3 once Band11 is 27 or more, that is after the
        ' page's second receipt.
        If (Val(REC) = 0 Or Val(REC) = 2) And ren12 = 3 Then
            ren12 = 0
        Else
            If Val(REC) = 1 Or Val(REC) = 3 Then
                If Band11 >= 27 Then
                    GoTo Fin7
                End If
            End If

            For i44 = 1 To ahor_r
                posY += alto_font
            Next

            nnnom2 = New String(" "c, 92)

            For i44 = 1 To ahor_r
                PrintLine(7, nnnom2)
            Next
        End If

Fin7:
        ' Empties the 24 slots that can be printed and resets both row counters before the next
        ' receipt.
        MT = 1
        Do 'limpiar arrays
            sueldo33(MT) = ""
            sueldo34(MT) = ""
            MT += 1
        Loop While MT <= 24

        renglonD = 1
        renglonA = 1

        ' Goes on to count the receipt and decide whether the page is full.
        GoTo NoProc

Fin8:
        GoTo Fuera

VerHistorial:
        ' Binary search: Rm6 is a fractional position, RC2 a step halved each round, and Rm01 its
        ' integer part read as the record. With 100 records it reads 100, then 50 or lower, then
        ' 25 and so on, until the key is found or the step drops below 0.01.
        Rm01 = LOF(6) / 600
        Rm6 = LOF(6) / 600
        RmINT = Int(Rm6)
        Banderita11 = Rm6 - RmINT + 1
        RCM = Rm01
        RC2 = Rm6

        ' An empty history file leaves both sums at zero.
        If LOF(6) / 600 = 0 Then
            GoTo Salida_of3
        End If
InicioAf:
        If Rm01 < 1 Then
            Rm01 = 1
        End If

        If Rm01 > LOF(6) / 600 Then
            Rm01 = LOF(6) / 600
        End If

        FileGet(6, tem2, Rm01, True)
        If RC2 < 0.01 Then
            GoTo Salida_of3
        End If

        RCM = RCM / 2
        RC2 = RC2 / 2

        DCC = Mid(tem2, 1, 4)

        ' The search compares four-character keys as strings, so their order must match the file's
        ' sort order.
        If DCC = codn Then
            GoTo Fam_Igual
        ElseIf DCC > codn Then
            Rm01 = Rm01 - RCM
            Rm6 = Rm6 - RC2
            Rm01 = Int(Rm6)
            RmINT = Int(Rm6)
            Banderita11 = Rm6 - RmINT + 1
            GoTo InicioAf
        ElseIf DCC < codn Then
            Rm01 = Rm01 + RCM
            Rm6 = Rm6 + RC2
            Rm01 = Int(Rm6)
            RmINT = Int(Rm6)
            Banderita11 = Rm6 - RmINT + 1
            GoTo InicioAf
        End If
Fam_Igual:
        ' From any matching record, the search walks back until a smaller key or record 1. The
        ' loop below then moves forward over every record of the key.
        Do
            If Rm01 <= 0 Then
                Rm01 = 1
                Exit Do
            End If

            If Rm01 > LOF(6) / 600 Then
                GoTo Salida_of3
            End If
            FileGet(6, tem2, Rm01, True)

            FAMLIs = tem2
            DCC = Mid(FAMLIs, 1, 4)

            If DCC < codn Then
                Exit Do
            End If
            Rm01 -= 1
        Loop

        Do
            If Rm01 > LOF(6) / 600 Then
                Exit Do
            End If
            FileGet(6, tem2, Rm01, True)

            FAMLIs = tem2
            DCC = Mid(FAMLIs, 1, 4)

            If DCC > codn Then
                Exit Do
            End If

            If DCC = codn Then

            Else
                GoTo Siguiente_fam
            End If

            ' The start of the window is dato9 when it is greater than 1, otherwise the employee's
            ' raw start date from the master record.
            If Val(dato9) > 1 Then
                fecha_baja = dato9
            End If

            di = Mid(FAMLIs, 12, 6)
            ' Pairs are reversed and a century is added, 20 for a leading 00-25 and 19 otherwise.
            ' So 123456 becomes 563412, then 19563412, which compares correctly as a string.
            df1 = Mid(di, 5, 2) + Mid(di, 3, 2) + Mid(di, 1, 2)

            If Mid(df1, 1, 2) >= "00" And Mid(df1, 1, 2) <= "25" Then
                c1 = "20"
            Else
                c1 = "19"
            End If

            df1 = c1 + df1

            'FECHABAJA
            fbb1 = Mid(fecha_baja, 5, 2) + Mid(fecha_baja, 3, 2) + Mid(fecha_baja, 1, 2)

            If Mid(fbb1, 1, 2) >= "00" And Mid(fbb1, 1, 2) <= "25" Then
                c3 = "20"
            Else
                c3 = "19"
            End If

            fbb1 = c3 + fbb1

            fbb13 = Mid(dato8, 5, 2) + Mid(dato8, 3, 2) + Mid(dato8, 1, 2)

            If Mid(fbb13, 1, 2) >= "00" And Mid(fbb13, 1, 2) <= "25" Then
                c33 = "20"
            Else
                c33 = "19"
            End If

            fbb13 = c33 + fbb13

            ' Only history records dated from the window start up to, but not including, dato8 are
            ' added to the two sums.
            If df1 >= fbb1 And df1 < fbb13 Then
                Np += Val(Mid(FAMLIs, 417, 8))
                Np1 += Val(Mid(FAMLIs, 337, 8))
            End If
Siguiente_fam:
            Rm01 += 1
        Loop

Salida_of3:
        If Automat = 1 Then
            GoTo Auto1
        ElseIf Automat = 2 Then
            GoTo Auto2
        ElseIf Automat = 3 Then
            GoTo Auto3
        ElseIf Automat = 4 Then
            GoTo Auto4
        End If

Salir1:
        'hoja siguiente
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = True
            ' With a department filter, only while a later record passes it.
            If Not (TRASP = "" Or TRASP = "00") Then
                e.HasMorePages = QuedaRecibo(RC1, TRASP, RP, "")
            End If
        Else
            e.HasMorePages = False
        End If

Fuera:
        ' Closes every open channel, including the text copy, then hides the bar and releases the
        ' three fonts. The early end-of-file route arrives here without setting HasMorePages.
        FileClose()
        Me.ProgressBar1.Visible = False
        lineas_parte_Arriba.Dispose()
        lineas_parte_media.Dispose()
        lineas_parte_abajo.Dispose()

    End Sub
End Class
