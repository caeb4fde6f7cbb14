' Summarises a file of fixed-width 600-byte records into monthly lines and a net total. LEER reads
' a name token from MCIA.TXT and a flag from INCDESP.TXT, and builds the data file name from the
' token. It then walks the records in order, grouping consecutive records that share the
' 12-character key at positions 6 to 17. For each group it adds one List3 line holding two summed
' totals and a record count. After the last record it adds a separator and the net of all groups,
' while ProgressBar1 tracks the record being read.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A group line is written whenever the key changes, so records with the same key must be
    ''' contiguous or that key shows up on several lines. Amounts are summed in hundredths and
    ''' divided by 100 only for display.
    ''' </summary>
    Private Sub LEER()
        Dim A As Object
        Dim A1, A2 As String
        Dim sbufer, sbufer1 As String
        Dim contador1, contador2, contador3 As Double
        ' bandera starts as Nothing, which compares equal to 0, so the first record only sets it
        ' to 1 and no group line is written before any data has been summed.
        Dim bandera As Object
        Dim dolar As String
        Dim nomi As String
        Dim mespro As String

        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        List3.Items.Clear()

        ' File number 1 is reused for all three files, so each one must be closed before the next
        ' FileOpen. MCIA.TXT comes from the current directory, the other two from the folder held
        ' in La400.Text.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nomi)
        FileClose(1)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        ' Any value of dolar other than "S" later zeroes the mes2 amount for every record.
        Input(1, dolar)
        FileClose(1)

        Dim sNumero, sNumero1, sNumeron, NUMTOP As String
        Dim tot4, tot5, tot6, dvuelta As Double
        Dim sNumeroS5 As String
        Dim sNumeroS6 As String
        Dim tNumero1, tNumero2 As String

        Dim PAS_NOMBR As String
        Dim PAS_CTACONTABLE As String
        Dim PAS_NROPROV As String
        Dim PAS_FECHAULTMOD As String
        Dim PAS_MONTO_PREV_mes2 As String
        Dim PAS_MONTO_PREV_mes1 As String
        Dim PAS_MONTO_PREV_mes00 As String
        Dim PAS_MONTO_PREV_mes_orig As String
        Dim PAS_NUMERO_REGIST As String
        Dim PAS_NUMERO_REGIST_CTA_CONT_MOD As String
        Dim PAS_NUMERO_REGIST_CTA_CONT_NOMINAL As String
        Dim PAS_MONTO_PREV_NOMINAL As String
        Dim PAS_MONTO_PREV_mes_ANTERIOR As String
        Dim PAS_MONTO_PREV_ABRIL As String
        Dim PAS_MONTOS_MES_MOD_ANT As String
        Dim PAS_MONTOS_MES_MOD_POS As String

        Dim ctapasivo As String
        Dim codigo_depto As String
        Dim PAS_CTA_CONT_MOD_REAJUSTE_IPC As String
        Dim REAJUSTE_IPC As String
        Dim PAS_MONTOS_BONO_ACU As String
        Dim REAJUSTE_IMPOS_INTERES_IPC As String
        Dim PAS_IMPOSICION_ANTERIOR As String
        Dim PAS_INTERES_ANTERIOR As String
        Dim PAS_REAJUSTE_ANTERIOR As String
        Dim CTA_CONT_MAT As String
        Dim PAS_NUMERO_REGIST_CTA_CONT_MAT As String
        Dim PAS_MONTO_PREV_NOMINAL_MAT As String
        Dim PAS_MONTO_PREV_mes_ANTERIOR_mat As String
        Dim PAS_MONTO_PREV_mes1_nom_mat As String
        Dim PAS_MONTO_PREV_mes2_nom_mat As String
        Dim PAS_MONTO_PREV_mes00_nom_mat As String
        Dim PAS_CTA_CONT_CESAN As String
        Dim PAS_CTA_CONT_CESAN_ANTERIOR_OCTUBRE As String

        Dim PAS_NUMERO_REGIST_MES1 As String
        Dim PAS_NUMERO_REGIST_MES2 As String
        Dim PAS_NUMERO_REGIST_MES00 As String
        Dim PAS_MONTOS_INTERESES_IPC As String
        Dim sbuferX, sbuferY As String
        Dim PAS_MONTO_PREV_m00 As String
        Dim PAS_MONTO_PREV_m01 As String

        Dim PAS_MONTO_PREV_m02 As String

        Dim NUMREG, sbufer3, sbufer4, sbufer5 As String
        Dim totall1 As Double

        Dim sbufer2 As String = New String(" "c, 600)

        ' For example, nomi "ABC" gives "NOMAS1ABC.TXT" in the La400.Text folder.
        NUMREG = "NOMAS1" & nomi & ".TXT"

        ' Random mode with record length 600 makes LOF(1)/600 the record count and lets FileGet
        ' read record l1 directly, counting from 1.
        FileOpen(1, La400.Text & NUMREG, OpenMode.Random, , , 600)
        Dim l1 As Double

        l1 = 1

        ' An empty file skips the loop, so totall1 stays 0 and only the separator and a zero NETO
        ' line are added.
        If LOF(1) / 600 = 0 Then

            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True

            For l1 = 1 To LOF(1) / 600
                ' sbufer2 is preallocated to 600 characters, and the fixed-length flag makes
                ' FileGet fill exactly that many.
                FileGet(1, sbufer2, l1, True)
                sbufer = sbufer2
                A1 = Mid(sbufer, 6, 6)
                A2 = Mid(sbufer, 12, 6)

                ' On a key change the previous group (mespro) is closed. Its two sums are turned
                ' back from hundredths, passed through NUMEROS with width 11, and added to the net
                ' as contador1 minus contador2, and then the counters are reset.
                If bandera = 0 Then
                    bandera = 1
                ElseIf A1 + A2 <> mespro Then
                    tot6 = contador1 / 100
                    dvuelta = 11
                    NUMEROS(NUMTOP, tot6, dvuelta)
                    sNumero1 = NUMTOP
                    tot6 = contador2 / 100
                    dvuelta = 11
                    NUMEROS(NUMTOP, tot6, dvuelta)
                    sNumero = NUMTOP

                    totall1 = totall1 + contador1 - contador2

                    ' Line layout is the first six key characters, a space, the last six, a space,
                    ' the two formatted totals, and the record count, where Str puts a leading
                    ' space before a positive count.
                    List3.Items.Add(Strings.Left(mespro, 6) + " " + Strings.Right(mespro, 6) + " " + sNumero1 + sNumero + Str(contador3))
                    contador1 = 0
                    contador2 = 0
                    contador3 = 0
                End If

                ' Each field sits at a fixed position as an 11- or 8-character amount. Val reads
                ' from leading blanks up to the first non-numeric character, so a blank field
                ' counts as 0.
                sbuferX = Mid(sbufer, 26, 8)
                sbuferY = Mid(sbufer, 481, 8)
                PAS_NOMBR = Mid(sbufer, 36, 11)
                PAS_CTACONTABLE = Mid(sbufer, 48, 11)
                PAS_NROPROV = Mid(sbufer, 60, 11)
                PAS_FECHAULTMOD = Mid(sbufer, 72, 11)
                PAS_NUMERO_REGIST_CTA_CONT_MOD = Mid(sbufer, 156, 11)
                PAS_MONTO_PREV_mes00 = Mid(sbufer, 108, 11)
                PAS_MONTO_PREV_mes2 = Mid(sbufer, 84, 11)
                PAS_MONTO_PREV_mes1 = Mid(sbufer, 96, 11)
                PAS_MONTO_PREV_m00 = sbufer1 + Mid(sbufer, 501, 8)
                PAS_MONTO_PREV_m01 = sbufer1 + Mid(sbufer, 509, 8)
                PAS_MONTO_PREV_m02 = sbufer1 + Mid(sbufer, 517, 8)
                PAS_NUMERO_REGIST_MES1 = sbufer1 + Mid(sbufer, 525, 8)
                PAS_NUMERO_REGIST_MES2 = sbufer1 + Mid(sbufer, 533, 8)
                PAS_NUMERO_REGIST_MES00 = sbufer1 + Mid(sbufer, 541, 8)
                PAS_MONTOS_MES_MOD_ANT = Mid(sbufer, 222, 11) 'intereses fon
                PAS_MONTOS_MES_MOD_POS = Mid(sbufer, 234, 11)
                PAS_MONTOS_BONO_ACU = Mid(sbufer, 246, 11)
                PAS_IMPOSICION_ANTERIOR = Mid(sbufer, 438, 11) 'intxx0imp fon
                PAS_REAJUSTE_ANTERIOR = Mid(sbufer, 258, 11)
                ctapasivo = Mid(sbufer, 270, 11) 'devengamiento
                PAS_CTA_CONT_MOD_REAJUSTE_IPC = sbufer1 + Mid(sbufer, 281, 8)
                REAJUSTE_IMPOS_INTERES_IPC = sbufer1 + "     .00"
                PAS_MONTO_PREV_NOMINAL = Mid(sbufer, 180, 11)
                REAJUSTE_IPC = sbufer1 + Mid(sbufer, 289, 8)
                PAS_NUMERO_REGIST_CTA_CONT_MAT = sbufer1 + Mid(sbufer, 345, 8)
                PAS_MONTO_PREV_NOMINAL_MAT = sbufer1 + Mid(sbufer, 353, 8)
                PAS_MONTO_PREV_mes_ANTERIOR_mat = sbufer1 + Mid(sbufer, 361, 8)
                PAS_MONTO_PREV_mes1_nom_mat = sbufer1 + Mid(sbufer, 449, 8)
                PAS_MONTO_PREV_mes_ANTERIOR = Mid(sbufer, 84, 11)
                PAS_MONTOS_INTERESES_IPC = Mid(sbufer, 270, 11)
                ' With dolar not "S", mes2 becomes zero and adds nothing to tot5.
                If dolar <> "S" Then
                    PAS_MONTO_PREV_mes2 = "       0.00"
                    PAS_MONTO_PREV_mes_ANTERIOR = "       0.00"
                    PAS_MONTO_PREV_ABRIL = Mid(sbufer, 84, 11)
                End If
                PAS_CTA_CONT_CESAN_ANTERIOR_OCTUBRE = sbufer1 + Mid(sbufer, 417, 8)
                CTA_CONT_MAT = sbufer1 + Mid(sbufer, 337, 8)
                PAS_MONTO_PREV_mes_orig = Mid(sbufer, 120, 11)
                PAS_NUMERO_REGIST = Mid(sbufer, 144, 11)
                PAS_CTA_CONT_CESAN = sbufer1 + Mid(sbufer, 409, 8)
                PAS_MONTO_PREV_mes2_nom_mat = sbufer1 + Mid(sbufer, 457, 8)
                PAS_MONTO_PREV_mes00_nom_mat = sbufer1 + Mid(sbufer, 465, 8)
                PAS_INTERES_ANTERIOR = Mid(sbufer, 131, 12)
                PAS_NUMERO_REGIST_CTA_CONT_NOMINAL = Mid(sbufer, 168, 11)
                codigo_depto = Mid(sbufer, 191, 2)
                codigo_depto = Mid(sbufer, 191, 2)

                A = 1
                A1 = Mid(sbufer, 6, 6)
                A2 = Mid(sbufer, 12, 6)
                sbufer3 = Mid$(sbufer, 374, 11)
                sbufer4 = Mid$(sbufer, 386, 11)
                sbufer5 = Mid$(sbufer, 398, 11)

                ' Right(…, 11) drops the first of the 12 characters. A negative value such as
                ' "-00001234.50" therefore loses its sign and 1234.50 goes to the first total
                ' through tNumero2. A positive value goes to the second total through tNumero1
                ' instead.
                If Strings.Left(PAS_INTERES_ANTERIOR, 1) = "-" Then
                    tNumero2 = Strings.Right(PAS_INTERES_ANTERIOR, 11)
                    tNumero1 = "      0.0"
                Else
                    tNumero1 = Strings.Right(PAS_INTERES_ANTERIOR, 11)
                    tNumero2 = "        .00"
                End If
                ' tot5 gathers the amounts that, with the orig amount and tNumero2, make up the
                ' record's first total.
                tot5 = Val(PAS_MONTO_PREV_NOMINAL) + Val(PAS_MONTOS_MES_MOD_ANT) + Val(PAS_MONTOS_MES_MOD_POS) + Val(PAS_NOMBR) + Val(PAS_MONTOS_BONO_ACU) + Val(PAS_IMPOSICION_ANTERIOR) + Val(PAS_REAJUSTE_ANTERIOR) + Val(PAS_NROPROV) + Val(PAS_CTACONTABLE) + Val(PAS_MONTO_PREV_mes1) + Val(PAS_FECHAULTMOD) + Val(PAS_MONTO_PREV_m00) + Val(PAS_MONTO_PREV_m01) + Val(PAS_MONTO_PREV_m02) + Val(PAS_MONTO_PREV_mes2) + Val(PAS_MONTOS_INTERESES_IPC) + Val(sbufer3) + Val(sbufer4) + Val(sbufer5)

                tot4 = Val(PAS_MONTO_PREV_mes_orig) + tot5 + Val(tNumero2) - (Val(PAS_NUMERO_REGIST) + Val(PAS_NUMERO_REGIST_CTA_CONT_MOD) + Val(PAS_NUMERO_REGIST_CTA_CONT_MAT) + Val(PAS_MONTO_PREV_NOMINAL_MAT) + Val(PAS_MONTO_PREV_mes_ANTERIOR_mat) + Val(PAS_MONTO_PREV_mes1_nom_mat) + Val(PAS_NUMERO_REGIST_MES1) + Val(PAS_NUMERO_REGIST_MES2) + Val(PAS_NUMERO_REGIST_MES00) + Val(PAS_CTA_CONT_CESAN_ANTERIOR_OCTUBRE) + Val(CTA_CONT_MAT) + Val(PAS_CTA_CONT_MOD_REAJUSTE_IPC) + Val(REAJUSTE_IPC) + Val(PAS_NUMERO_REGIST_CTA_CONT_NOMINAL) + Val(PAS_MONTO_PREV_mes00) + Val(PAS_CTA_CONT_CESAN) + Val(tNumero1))

                ' First total for the record: the orig amount plus tot5 plus tNumero2, kept as the
                ' string NUMEROS leaves in NUMTOP.
                tot6 = Val(PAS_MONTO_PREV_mes_orig) + tot5 + Val(tNumero2)

                dvuelta = 11
                NUMEROS(NUMTOP, tot6, dvuelta)
                sNumeroS6 = NUMTOP


                ' The second total sums the remaining amounts plus tNumero1. tot4 above is the
                ' first total minus this one.
                tot6 = Val(PAS_NUMERO_REGIST) + Val(tNumero1) + Val(PAS_NUMERO_REGIST_CTA_CONT_MOD) + Val(PAS_NUMERO_REGIST_CTA_CONT_MAT) + Val(PAS_MONTO_PREV_NOMINAL_MAT) + Val(PAS_MONTO_PREV_mes_ANTERIOR_mat) + Val(PAS_MONTO_PREV_mes1_nom_mat) + Val(PAS_NUMERO_REGIST_MES1) + Val(PAS_NUMERO_REGIST_MES2) + Val(PAS_NUMERO_REGIST_MES00) + Val(PAS_CTA_CONT_CESAN_ANTERIOR_OCTUBRE) + Val(CTA_CONT_MAT) + Val(PAS_CTA_CONT_MOD_REAJUSTE_IPC) + Val(REAJUSTE_IPC) + Val(PAS_NUMERO_REGIST_CTA_CONT_NOMINAL) + Val(PAS_MONTO_PREV_mes00) + Val(PAS_CTA_CONT_CESAN)

                dvuelta = 11
                NUMEROS(NUMTOP, tot6, dvuelta)
                sNumeroS5 = NUMTOP
                tot6 = tot4
                dvuelta = 11
                NUMEROS(NUMTOP, tot6, dvuelta)
                sNumeron = NUMTOP

                ' Group sums use the NUMEROS output read back with Val, not the raw totals. They
                ' are scaled by 100, so 1234.5 is added as 123450 and divided back when the group
                ' line is written.
                contador1 = contador1 + Val(sNumeroS6) * 100
                contador2 = contador2 + Val(sNumeroS5) * 100
                contador3 = contador3 + 1
                ' mespro keeps the key of the record just added, which the next iteration compares
                ' against.
                mespro = A1 + A2
                ' Value stays within the bar's range because l1 runs from 1 to the record count
                ' that was set as Maximum.
                ProgressBar1.Value = l1
            Next

            ' Flushes the last group after the loop, because the key-change test only fires when a
            ' following record arrives.
            tot6 = contador1 / 100
            dvuelta = 11
            NUMEROS(NUMTOP, tot6, dvuelta)
            sNumero1 = NUMTOP
            tot6 = contador2 / 100
            dvuelta = 11
            NUMEROS(NUMTOP, tot6, dvuelta)
            sNumero = NUMTOP

            totall1 = totall1 + contador1 - contador2

            List3.Items.Add(Strings.Left(mespro, 6) + " " + Strings.Right(mespro, 6) + " " + sNumero1 + sNumero + Str(contador3))
            contador1 = 0
            contador2 = 0
            contador3 = 0
        End If
        FileClose()

        ' totall1 holds the net of all groups in hundredths. For example, groups netting 150000
        ' and -25000 give 1250.00 on the NETO MENSUAL line.
        tot6 = totall1 / 100
        dvuelta = 11
        NUMEROS(NUMTOP, tot6, dvuelta)
        Dim totola As String
        totola = NUMTOP
        List3.Items.Add("                         ===========")
        List3.Items.Add("NETO MENSUAL             " + totola)
        ProgressBar1.Visible = False
    End Sub

End Class
