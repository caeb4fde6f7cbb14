' Prints a settlement for one employee, or in a third mode stores it as a pending movement in
' MOVNOM instead. Everything happens inside RUTINA, a PrintPage handler whose steps are labels
' joined by GoTo. It reads layout and mode settings from text files and validates two dates. It
' refuses to run while MOVNOM holds data, then binary-searches the NOM history for an earlier
' capture and MSTNOM for the employee. The ISR is either taken from Text20 or computed from
' exemptions, seniority and the TAR1 tariff. File numbers 1 to 8 and the running line position
' LinH are shared by every label, and each labelled exit closes all files at Fin.
Imports System.Drawing.Printing

Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one PrintPage event and draws everything in this single call. e1.HasMorePages is
    ''' never set, so the job ends after this page. Code runs straight down only as far as the jump
    ''' to BuscaCaptura; every label after that is reached by GoTo. ProcesaGrupo and BuscaTarifa are
    ''' entered more than once, and a variable (grupo, paso_isr, regreso_letra) tells them where to
    ''' return, so it must be set before each jump.
    ''' </summary>
    Private Sub RUTINA(ByVal sender As Object, ByVal e1 As PrintPageEventArgs)

        Dim PRE_FIN, tipo_calculo, campo_libre, campo_texto As String
        Dim sub_con_liq, sub_calculado, isr_con_liq, isr_calculado As Double
        Dim ajuste_minimo, acumula_extra, acumulado_extra, porcentaje_vaca, DVC, Variable_Septiembre, Varia_bila As Double
        Dim campo_01, campo_02, campo_03, campo_04, campo_05, campo_06, campo_07, campo_08, campo_09, campo_10 As Double
        Dim campo_11, campo_12, campo_13, campo_14, campo_15, campo_16, campo_17, campo_18, campo_19, campo_20 As Double
        Dim campo_21, campo_22, campo_23, campo_24, campo_25, campo_26, campo_27, campo_28 As Double
        Dim texto_02, texto_30 As String
        Dim sufijo_cien, letra_veinte, texto_miles, texto_unidades, unidades_texto, centenas_texto, decenas_texto As String
        Dim conector_unidad, digito_unidad, nombre_depto As String
        Dim salario_base As Double
        Dim STOTAL_DIGITO As String
        Dim Percepcion_1, Percepcion_2, Percepcion_3, Percepcion_4, Percepcion_5, Percepcion_6, subsidio_isr As Double
        Dim VARI8 As String
        ' encontrado and bandera_capturada are 0/1 flags. The MSTNOM and NOM searches set them,
        ' and the labels that test them clear them again.
        Dim encontrado, bandera_capturada As Double
        Dim NOMBRES_MES, NOMBRES, numero_dias As String
        Dim Prestamos_GEN, Prestamos_PUNT, Prestamos_ASI, variable_indem, variable_letras, variable_vaca, SUNO_X_MAS1 As Double
        Dim Dias As String
        Dim renglon_empresa As Double
        Dim quincena_quincena, quincenaTex As String
        Dim error_fecha, Celda_Voluntaria, FECHAIN, FechaIN1 As Double
        Dim nv As String
        Dim exento_aguinaldo, aguinaldo_pagado, prima_pagada, aguinaldo_tipo8 As Double
        Dim graba_exento As String
        Dim total_exento As Double
        Dim linea_inicio, a2, a15, a34, a53, a72, a91, a98 As Single
        Dim linea_primer_pago, linea_fecha, incremento_linea, a3, a18, a37, a56, a75, a94, a101, F5 As Single

        ' LETRAS.TXT holds the font family name used for every drawn line.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, nv)
        FileClose(1)
        ' Input reads FONTS.TXT by position, so the order of the values matters. a53, the fifth
        ' value, becomes the font size when My_Font is created.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, linea_inicio)
        Input(1, a2)
        Input(1, a15)
        Input(1, a34)
        Input(1, a53)
        Input(1, a72)
        Input(1, a91)
        Input(1, a98)
        FileClose(1)
        ' LINEAS.TXT stays open on file 1 past the declarations below. Its tenth value, a101,
        ' sizes the left padding vnc2, and an eleventh value, F5, is read only after the Dim
        ' block. File number 1 must not be reused before that read.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, linea_primer_pago)
        Input(1, linea_fecha)
        Input(1, incremento_linea)
        Input(1, a3)
        Input(1, a18)
        Input(1, a37)
        Input(1, a56)
        Input(1, a75)
        Input(1, a94)
        Input(1, a101)

        Dim fecha_baja_reg, fecha_ingreso_reg, fecha_registro, Archivo2, CAJASD1 As String
        Dim impuesto_marginal, tarifa_aux2, tarifa_aux1, excedente, porcentaje_tarifa, subsidio_aplicado, subsidio_tarifa, base_sub, impuesto_tarifa As Double
        Dim cuota_fija, limite_inferior, sub_sin_liq, isr_sin_liq, paso_isr, ingreso_mensual, exento_anios, exento_proporcional, suma_18, tope_minimo As Double
        Dim subsidio_final, suma_16, suma_15, suma_14, aguinaldo_gravado, suma_13, impuesto_final, suma_12, suma_11, suma_10, suma_09, suma_08 As Double
        Dim base_sub_final, suma_07, suma_06, aguinaldo_mensual, suma_05, suma_04, prima_gravada, suma_03, suma_02, suma_01 As Double
        Dim exento_indemnizacion, indem_gravada, factor_90, salario_diario_cent, antiguedad_total, Proporcion_Vacaciones As Double
        Dim variables_cadena As String
        Dim REBO, Variable_1en_2, Variable_1en_1, dias_fin_mes, Dias_Ingreso_TempA, tis_dias, Variable1a, variableaño, Variable_x1, Uno_Infonavit, SUMA_PRESTAMO1 As Double
        Dim clave_leida, registro_mst As String
        Dim SALTOREAL, SALTOPOS, POSFRAC, POSENT, POS As Double
        Dim nombre_depto_largo, Bloque16, Bloque15, Bloque14, Bloque13, Bloque12, cola_dias, digito_dias As String
        Dim suma_17 As Double
        Dim texto_01, texto_03, texto_04, texto_05, texto_06, texto_07, texto_08, texto_09, texto_10 As String
        Dim texto_11, texto_12, texto_13, texto_14, texto_15, texto_16, texto_17, texto_18, texto_19, texto_20 As String
        Dim texto_21, texto_22, texto_23, texto_24, texto_25, texto_26, texto_27, texto_28, texto_29 As String
        Dim texto_31, texto_32, texto_33, texto_34, texto_35, texto_36, texto_37, texto_38, texto_39 As String
        Dim relleno_dias, relleno_final, fecha_baja_g2, fecha_baja_g As String
        Dim salario_base_g, salario_integrado_g, salario_diario_g As Double
        Dim millones_texto, mil_texto As String
        Dim grupo As Double
        Dim conector_centena, digito_centena, conector_decena, par_decena, digito_decena, conector As String
        Dim Limite3, Limite2, Limite1, pos_centena, pos_decena, pos_unidad, Fibra, Decimas As Double
        Dim CENTAVO As String
        Dim DEC_entero As Double
        Dim DEC, importe_letra As String
        Dim regreso_letra, reg_depto As Double
        Dim departamento, imss_empleado, rfc_empleado, nombre_empleado As String
        Dim VARIABLE_TEXTO, VARIABLE_TEXTO1, VARIABLE_TEXTO2, VARIABLE_TEXTO3, VARIABLE_TEXTO4, VARIABLE_TEXTO5, VARIABLE_TEXTO6, VARIABLE_TEXTO7 As String
        Dim VARIABLE_TEXTO8, VARIABLE_TEXTO9, VARIABLE_TEXTO10, VARIABLE_TEXTO11, VARIABLE_TEXTO12, VARIABLE_TEXTO13, VARIABLE_TEXTO14 As String
        Dim VARIABLE_TEXTO15, VARIABLE_TEXTO16, VARIABLE_TEXTO17, VARIABLE_TEXTO18, VARIABLE_TEXTO19, VARIABLE_TEXTO20, VARIABLE_TEXTO21 As String
        Dim Numa, Juan1, TOTAL11, suma_20, suma_19, total_otras, suma_otras As Double
        Dim isr, pension, fondo_ahorro, descuento_infonavit, descuento_prestamos, prima_antiguedad, indemnizacion_20, indemnizacion_90 As Double
        Dim compensacion, prima_vacacional, septimo_dia, vacaciones_prop, aguinaldo As Double
        Dim mes_ingreso, clave_trabajador, cajad, CLAVECIA, TITULO1a, TITULO1, TextT, mes_actual, FechaActual As String
        Dim Baja_Mes, Baja_Dia As Double
        Dim Baja_Ano, Fecha_Baja2, BloqueNueve, Fecha_Baja1, FECHI, FECHA_HOY_ACTUAL As String
        Dim POSREAL, FRE2, FRE1, GHF As Double
        Dim NOMBRE_EMPR, DPF As String
        Dim freg4, bandera_tarifa, ERH1, SUMITO1 As Double
        Dim TituloAnterior, titulo_secundario_new, FechaF2, FechaF1, variable_VDQ, quee1 As String
        Dim Fbu As Double
        Dim quee, cuarto_l, mesl, diasax, anol, Ano_Baja, fecha_revisa, Lavar3, Lavar4 As String
        Dim exento_prima As Double
        Dim fecha_desde, fecha_desde_l, fecha_hasta, fecha_hasta_l As String
        Dim Fx, POSREAL2, aguinaldo_exento_f, prima_exenta_f As Double
        Dim GENERAL_EMPRESA1, Var60, Var21, Ano_02, Ano_03, texto_exento As String
        Dim dias_tope As Double
        Dim tipo_registro, infonavit, nombre_trab As String
        Dim posicion As Double

        ' vnc2 is a101 spaces put in front of every drawn line but not in front of the file 7
        ' copy. It shifts the printed text right by that many characters.
        Dim vnc2 As String = Space(a101)
        Input(1, F5)
        FileClose(1)
        Dim LineaY As Single
        Dim C4 As Single = e1.MarginBounds.Left - 100
        Dim My_Font As Font
        ' F5 equal to 0 gives regular type; any other value gives bold.
        If F5 = 0 Then
            My_Font = New Font(nv, a53, FontStyle.Regular)
        Else
            My_Font = New Font(nv, a53, FontStyle.Bold)
        End If
        ' LinH starts one line height down rather than at MarginBounds.Top. Each drawn line first
        ' adds LineaY, so the first text sits two line heights below the top of the drawing area.
        Dim LinH As Single = My_Font.GetHeight(e1.Graphics)
        LineaY = My_Font.GetHeight(e1.Graphics)
        ' C3, 75 units left of the left margin, is the x position of every drawn line.
        Dim C3 As Single = e1.MarginBounds.Left - 75
        ' Celda_Voluntaria from RECORD1.TXT selects the mode. 1 prints the renuncia, 2 prints the
        ' recibo, and 3 prints nothing and writes the MOVNOM record. Any other value ends without
        ' printing or writing.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, Celda_Voluntaria)
        FileClose(1)

        fecha_revisa = Text1.Text
        ' FECHAS reports through error_fecha. Any non-zero value rejects the date, puts the cursor
        ' back in the field and ends the routine before the payroll files are opened. Text1 holds
        ' the Baja date and Text16 the finiquito date.
        FECHAS(fecha_revisa, error_fecha)
        If error_fecha <> 0 Then
            MsgBox("La fecha de Baja esta incorrecta")
            Text1.Focus()
            GoTo Fin
        End If
        fecha_revisa = Text16.Text
        FECHAS(fecha_revisa, error_fecha)
        If error_fecha <> 0 Then
            MsgBox("La fecha del Finiquito esta incorrecta")
            Text16.Focus()
            GoTo Fin
        End If

        ' Ano_Baja always uses century 20 with Text1's last two digits, so 150324 gives 2024. The
        ' printed dates below use a different pivot: 00 to 25 are 20xx and the rest are 19xx.
        Ano_Baja = "20" & Strings.Right(Text1.Text, 2)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, quincenaTex) ' VARIABLE QUINCENA LEIDA DEL ARCHIVO MCIA.TXT
        FileClose(1)

        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, FECHAIN)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, FechaIN1)
        FileClose(1)
        ' FALTAS.TXT and FALTAS1.TXT choose the captions for the pension and fondo de ahorro
        ' deductions. A value of 0 or 3 labels the line Pension Alimenticia; anything else gives
        ' Fondo de Ahorro. Both captions are 19 characters wide, so the amount column stays
        ' aligned under either.
        If FECHAIN = 0 Or FECHAIN = 3 Then
            Lavar3 = "Pension Alimenticia"
        Else
            Lavar3 = "Fondo de Ahorro    "
        End If
        If FechaIN1 = 0 Or FechaIN1 = 3 Then
            Lavar4 = "Pension Alimenticia"
        Else
            Lavar4 = "Fondo de Ahorro    "
        End If
        ' Record 1 of the FEDIA file for this period is overwritten with 0101 plus the four-digit
        ' Baja year. For Text1 150324 it writes 01012024.
        Dim empres As String = New String(" "c, 8)
        empres = "0101" & Ano_Baja
        FileOpen(1, La400.Text & "FEDIA" & quincenaTex & ".TXT", OpenMode.Random)
        FilePut(1, empres, 1, True)
        FileClose(1)
        FileClose()

        ' Each buffer is sized to its file's record length: 325 for CIA, 48 for the tariff, 600
        ' for MSTNOM, NOM and MOVNOM, and 150 for MSTDEP. FileGet with StringIsFixedLength True
        ' reads as many characters as the string already holds.
        Dim cias As String = New String(" "c, 325)
        Dim Abc As String = New String(" "c, 48)
        Dim Abc1 As String = New String(" "c, 48)
        Dim Abc2 As String = New String(" "c, 48)
        Dim CAJASD As String = New String(" "c, 600)
        Dim CAJASD2 As String = New String(" "c, 600)
        Dim CAJASD3 As String = New String(" "c, 600)
        Dim caja_depto As String = New String(" "c, 150)
        Dim caja_guarda As String = New String(" "c, 600)

        ' MCIA.TXT is read again into quincena_quincena. Its first value is the suffix of every
        ' per-period file opened below: GRAEXE, FEDIA, CIA, GENPRE, MOVNOM, NOMINA, MSTNOM, NOM
        ' and MSTDEP.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, quincena_quincena)
        FileClose(1)
        ' graba_exento from GRAEXE switches exemptions off. With S, aguinaldo, prima vacacional
        ' and the indemnity amounts are fully taxable. Any other value applies the exemptions
        ' computed in CalculaGravados and CalculaIndemnizacion.
        FileOpen(1, La400.Text & "GRAEXE" & quincena_quincena & ".TXT", OpenMode.Input)
        Input(1, graba_exento)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, renglon_empresa)
        FileClose(1)

        anol = Text1.Text
        diasax = Strings.Right("00" & Text2.Text, 2)
        mesl = Strings.Right("00" & Text3.Text, 2)
        cuarto_l = Strings.Right("00" & Text4.Text, 2)

        ' FEDIA is read back after the year was written into it. When the file holds only that
        ' value, quee ends in the two-digit Baja year, for example 24. That suffix selects the
        ' MIN1, TAR1, TAR2 and NOM files opened below.
        FileOpen(1, La400.Text & "FEDIA" & quincena_quincena & ".TXT", OpenMode.Input)
        Input(1, Dias)
        quee = Dias
        FileClose(1)
        Dim n1(100) As String
        Fbu = 1
        ' Record 1 of the CIA file carries the company heading. FechaF1 is characters 1 to 45,
        ' FechaF2 characters 226 to 260, titulo_secundario_new 58 to 72 and TituloAnterior 272 to
        ' 285. All four head the renuncia, and the first 40 characters of FechaF1 name the payer
        ' on the recibo.
        FileOpen(1, La400.Text & "CIA" & quincena_quincena & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, cias, 1, True)
        quee1 = Strings.Left(cias, 255)
        variable_VDQ = Strings.Right(cias, 70)
        FileClose(1)
        FechaF1 = Strings.Left(quee1, 45)

        Dim LISTA_400(20) As String

        FechaF2 = Strings.Right(quee1, 30) & Mid(variable_VDQ, 1, 5)
        titulo_secundario_new = Mid(quee1, 58, 15)
        TituloAnterior = Mid(variable_VDQ, 17, 14)
        ' SUNO_X_MAS1 from MIN1 is a daily amount kept in hundredths. Every exemption multiplies
        ' it by a day count and compares the result with amounts scaled by 100. SUMITO1 is the
        ' same value in whole units for the MOVNOM record.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(quee, 2) & ".TXT", OpenMode.Input)
        Input(1, SUNO_X_MAS1)
        SUMITO1 = SUNO_X_MAS1 / 100
        FileClose(1)

        ' variable_vaca is passed to Vacaciones, which fills DVC. variable_letras equal to 1 keeps
        ' Label16 as it is in Antiguedad; any other value scales it by 7/6.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, variable_vaca)
        Input(1, variable_letras)
        FileClose(1)

        FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
        Input(1, variable_indem)
        FileClose(1)

        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, Prestamos_ASI)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, Prestamos_PUNT)
        FileClose(1)

        FileOpen(1, La400.Text & "GENPRE" & quincena_quincena & ".TXT", OpenMode.Input)
        Input(1, Prestamos_GEN)
        FileClose(1)
        ' MOVNOM must be empty before a settlement is processed. LOF(1) / 250 is 0 only for a
        ' zero-length file, and any content jumps to NominaEnProceso. Mode 3 writes its record
        ' into MOVNOM, so a second settlement cannot overwrite it while it is still pending.
        FileOpen(1, La400.Text & "MOVNOM" & quincena_quincena & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 250 = 0 Then
            FileClose(1)
        Else
            FileClose(1)
            GoTo NominaEnProceso
        End If

        numero_dias = Strings.Right("     " & numero_dias, 5)
        ' File 7 receives a text copy of each printed line through PrintLine. It is opened only
        ' for the printing modes; mode 3 reaches no PrintLine.
        If Celda_Voluntaria <> 3 Then
            FileOpen(7, La400.Text & "NOMINA" & quincena_quincena & ".TXT", OpenMode.Output)
        End If

        ' These files stay open on fixed numbers until Cierra or Fin. File 4 is the TAR1 tariff
        ' with 48-character rows, 6 is TAR2, 1 is MSTNOM, 8 is the NOM history, 3 is MSTDEP and 2
        ' is MOVNOM. ERH1 is the current TAR1 row, and GHF the current MSTNOM record for the
        ' linear scan at BuscaClave.
        FileOpen(4, La400.Text & "TAR1" & Strings.Right(quee, 2) & ".TXT", OpenMode.Random, , , 48)
        ERH1 = 1
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(quee, 2) & ".TXT", OpenMode.Random, , , 48)
        freg4 = 1
        FileOpen(1, La400.Text & "MSTNOM" & quincena_quincena & ".TXT", OpenMode.Random, , , 600)
        GHF = 1
        DPF = "##,###,###.##"
        ' NOMBRE_EMPR is only a run of spaces put in front of the text lines. The later six-space
        ' assignment is the one in effect when printing.
        NOMBRE_EMPR = "     "
        FileOpen(8, La400.Text & "NOM" & Strings.Right(quee, 2) & quincena_quincena & ".TXT", OpenMode.Random, , , 600)
        FRE1 = 1
        FRE2 = 1
        NOMBRE_EMPR = "      "
        Fx = 1
        FileOpen(3, La400.Text & "MSTDEP" & quincena_quincena & ".TXT", OpenMode.Random, , , 150)
        FileOpen(2, La400.Text & "MOVNOM" & quincena_quincena & ".TXT", OpenMode.Random, , , 600)
        POSREAL = 1

        FECHA_HOY_ACTUAL = Text1.Text
        ' Text1 is handled as ddmmyy. FECHI supplies the century for printed dates, with 00 to 25
        ' as 20xx and others as 19xx. Fecha_Baja1 reorders the date to yymmdd, so 150324 becomes
        ' 240315. In that form, comparing the strings follows date order, which the NOM history
        ' search relies on.
        If Strings.Right(FECHA_HOY_ACTUAL, 2) >= "00" And Strings.Right(FECHA_HOY_ACTUAL, 2) <= "25" Then
            FECHI = "20"
        Else
            FECHI = "19"
        End If
        Fecha_Baja1 = FECHA_HOY_ACTUAL
        Fecha_Baja1 = Strings.Right(Fecha_Baja1, 2) & Mid(Fecha_Baja1, 3, 2) & Strings.Left(Fecha_Baja1, 2)
        BloqueNueve = Fecha_Baja1
        Fecha_Baja2 = FECHA_HOY_ACTUAL
        Baja_Dia = Val(FECHA_HOY_ACTUAL)
        Baja_Mes = Val(FECHA_HOY_ACTUAL)
        Baja_Ano = FECHA_HOY_ACTUAL
        FechaActual = FECHA_HOY_ACTUAL
        Dias = FECHA_HOY_ACTUAL
        NOMES(FechaActual, NOMBRES)
        'NOMBRE DEL MES ACTUAL
        mes_actual = Strings.Left(DateString, 2)
        NOMES1(mes_actual, NOMBRES_MES)
        ' DateString is MM-dd-yyyy, so Left 2 is the month, Mid 4,2 the day and Right 4 the year.
        ' TextT, the place-and-date line under the totals, therefore shows today's system date,
        ' not the Baja date.
        TextT = TituloAnterior & " a " & Mid(DateString, 4, 2) & " de " & NOMBRES_MES & " de " & Strings.Right(DateString, 4) & "."
        TITULO1 = NOMBRES & " " & Strings.Left(FECHA_HOY_ACTUAL, 2) & " " & FECHI & Strings.Right(FECHA_HOY_ACTUAL, 2)
        ' TITULO1a writes the Baja date in words, such as 15 de NOMBRES de 2024, and is printed as
        ' FECHA DE RENUNCIA.
        TITULO1a = Strings.Left(FECHA_HOY_ACTUAL, 2) & " de " & NOMBRES & " de " & FECHI & Strings.Right(FECHA_HOY_ACTUAL, 2) & "."
        ' CLAVECIA is Text2 padded or cut to exactly four characters, the width of the key at the
        ' start of MSTNOM and NOM records.
        CLAVECIA = Strings.Left(Text2.Text & Space(4), 4)
        ' The type character is D when any of the three indemnity boxes (Text13, Text15, Text17)
        ' is positive, otherwise 6. It is written at position 500 of the stored record and is part
        ' of the duplicate check in BuscaCaptura.
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then
            infonavit = "D"
        Else
            infonavit = "6"
        End If
        ' cajad, the key plus the yymmdd Baja date, is the target of BuscaCaptura. The routine
        ' always begins its searches there.
        cajad = CLAVECIA & Fecha_Baja1
        GoTo BuscaCaptura

RevisaCaptura:
        ' RevisaCaptura runs after BuscaCaptura. A recorded capture stops the routine with a
        ' message; otherwise the MSTNOM search starts with the same key.
        If bandera_capturada = 1 Then
            bandera_capturada = 0
            GoTo YaCapturada
        End If
        clave_trabajador = CLAVECIA
        GoTo BuscaTrabajador

ValidaTrabajador:
        ' encontrado is set only by a successful MSTNOM search. It is cleared here so no stale
        ' value reaches a later check.
        If encontrado = 1 Then
            encontrado = 0
        Else
            GoTo NoExiste
        End If
        ' The ingreso date from MSTNOM characters 73 to 78 (ddmmyy) gets 00 as its day because
        ' only its month name and year go into mes_ingreso for the renuncia text.
        FechaActual = "00" & Strings.Right(VARI8, 4)
        NOMES(FechaActual, NOMBRES)
        ' Years above 25 become 19xx, so 26 to 99 map to 1926 to 1999 and 00 to 25 map to 2000 to
        ' 2025.
        If Strings.Right(VARI8, 2) > "25" Then FECHI = "19" Else FECHI = "20"
        mes_ingreso = NOMBRES & " de " & FECHI & Strings.Right(VARI8, 2)
        ' All amounts come from the form through Val, so an empty or non-numeric box counts as 0.
        aguinaldo = Val(Text4.Text)
        vacaciones_prop = Val(Text7.Text)
        septimo_dia = Val(Text21.Text)
        prima_vacacional = Val(Text10.Text)
        compensacion = Val(Text12.Text)
        indemnizacion_90 = Val(Text13.Text)
        indemnizacion_20 = Val(Text15.Text)
        prima_antiguedad = Val(Text17.Text)
        descuento_prestamos = Val(Text19.Text)
        pension = Val(Text5.Text)
        fondo_ahorro = Val(Text8.Text)
        descuento_infonavit = Val(Text14.Text)
        ' Text20 chooses where the ISR comes from. Zero or any positive value, including an empty
        ' box, is taken as the ISR, with TextBox1 as the exempt total. Only a negative entry leads
        ' to the computed ISR below.
        If Val(Text20.Text) >= 0 Then GoTo TomaISR
        ' Before computing, aguinaldo and prima already paid this year are gathered from NOM, but
        ' only when there is prima or aguinaldo to exempt. The range runs from 1 January of the
        ' Baja year (0101 plus Text1 characters 5 to 6) up to the Baja date. Both branches set the
        ' same values.
        If prima_vacacional > 0 Then
            fecha_desde = "0101" & Mid(Text1.Text, 5, 2)
            fecha_hasta = Text1.Text
            clave_trabajador = CLAVECIA
            GoTo BuscaMovimientos
        End If
        If aguinaldo > 0 Then
            fecha_desde = "0101" & Mid(Text1.Text, 5, 2)
            fecha_hasta = Text1.Text
            clave_trabajador = CLAVECIA
            GoTo BuscaMovimientos
        End If
CalculaExentos:
        ' If aguinaldo was already paid this year in a record of type 8, this settlement's
        ' aguinaldo is dropped and its box cleared. It is then neither taxed nor included in
        ' TOTAL11.
        If aguinaldo_pagado > 0 And aguinaldo_tipo8 = 1 Then
            aguinaldo = 0
            Text4.Text = ""
        End If
        GoTo CalculaGravados

AjustaISR:
        ' Negative results from the tariff difference are floored at 0 before the totals are
        ' formatted.
        If isr < 0 Then isr = 0
        If subsidio_isr < 0 Then subsidio_isr = 0
        GoTo Totaliza

TomaISR:
        isr = Val(Text20.Text)
        ' With a manual ISR the subsidy is forced to 0, so the entered figure is the only ISR
        ' deducted.
        total_exento = Val(TextBox1.Text)
        subsidio_isr = 0

Totaliza:
        ' TOTAL11 is the net amount: perceptions minus loans, pension, fondo de ahorro, INFONAVIT
        ' and ISR. For example, 5000 aguinaldo plus 2000 vacations minus 300 ISR gives 6700. The
        ' other perceptions are summed apart into total_otras and added only for BUENO POR and the
        ' amount in words.
        suma_otras = Percepcion_1 + Percepcion_2 + Percepcion_3 + Percepcion_4 + Percepcion_5 + Percepcion_6
        total_otras = suma_otras
        suma_19 = 0
        suma_20 = 0
        TOTAL11 = aguinaldo + vacaciones_prop + prima_vacacional + compensacion + (indemnizacion_90 + indemnizacion_20 + prima_antiguedad) - descuento_prestamos - pension - fondo_ahorro - descuento_infonavit - isr
        ' Each amount goes through NUMEROS with Numa 13, and the STOTAL_DIGITO it returns is
        ' copied into its own VARIABLE_TEXTO slot. Every call overwrites STOTAL_DIGITO, so each
        ' copy must happen before the next call.
        Juan1 = aguinaldo : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO = STOTAL_DIGITO
        ' The vacations line shows vacaciones_prop minus septimo_dia, and the septimo line shows
        ' septimo_dia. Together the two printed lines add up to the vacaciones_prop counted once
        ' in TOTAL11.
        Juan1 = vacaciones_prop - septimo_dia : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO1 = STOTAL_DIGITO
        Juan1 = prima_vacacional : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO2 = STOTAL_DIGITO
        Juan1 = septimo_dia : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO3 = STOTAL_DIGITO
        Juan1 = compensacion : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO4 = STOTAL_DIGITO
        Juan1 = indemnizacion_90 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO5 = STOTAL_DIGITO
        Juan1 = indemnizacion_20 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO6 = STOTAL_DIGITO
        Juan1 = prima_antiguedad : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO7 = STOTAL_DIGITO
        Juan1 = descuento_prestamos : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO8 = STOTAL_DIGITO
        Juan1 = pension : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO9 = STOTAL_DIGITO
        Juan1 = fondo_ahorro : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO10 = STOTAL_DIGITO
        Juan1 = descuento_infonavit : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO11 = STOTAL_DIGITO
        Juan1 = isr : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO12 = STOTAL_DIGITO
        Juan1 = TOTAL11 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO13 = STOTAL_DIGITO
        Juan1 = Percepcion_1 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO14 = STOTAL_DIGITO
        Juan1 = Percepcion_2 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO15 = STOTAL_DIGITO
        Juan1 = Percepcion_3 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO16 = STOTAL_DIGITO
        Juan1 = Percepcion_4 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO17 = STOTAL_DIGITO
        Juan1 = Percepcion_5 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO18 = STOTAL_DIGITO
        Juan1 = Percepcion_6 : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO19 = STOTAL_DIGITO
        Juan1 = total_otras : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO20 = STOTAL_DIGITO
        Juan1 = TOTAL11 + total_otras : Numa = 13 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO21 = STOTAL_DIGITO

' BuscaClave scans MSTNOM again, linearly from record 1, for CLAVECIA, this time to read the
' fields to print. If the key is not found before the end, all files close and nothing is printed
' or written.
BuscaClave:
        If GHF > LOF(1) / 600 Then
            FileClose()
            GoTo Fin
        End If
        FileGet(1, CAJASD, GHF, True)
        If CLAVECIA <> Strings.Left(CAJASD, 4) Then GoTo SiguienteClave
        ' The printed name joins characters 6 to 27 and 127 to 141, and any $ in it is turned back
        ' into a blank. The RFC is 28 to 37 plus 124 to 126, the IMSS number 38 to 48, the salary
        ' 49 to 60 and the department code 142 to 143.
        nombre_trab = Mid(CAJASD, 6, 22) & Mid(CAJASD, 127, 15)
        For posicion = 1 To Len(nombre_trab)
            If Mid(nombre_trab, posicion, 1) = "$" Then Mid(nombre_trab, posicion, 1) = " "
        Next
        nombre_empleado = nombre_trab
        rfc_empleado = Mid(CAJASD, 28, 10) & Mid(CAJASD, 124, 3)
        imss_empleado = Mid(CAJASD, 38, 11)
        salario_base = Val(Mid(CAJASD, 49, 12))
        departamento = Mid(CAJASD, 142, 2)
        ' VARI8 is rewritten as text, such as 15 de NOMBRES de 2024, for the FECHA DE INGRESO
        ' line. fecha_ingreso_reg and fecha_baja_reg (characters 117 to 122) keep the raw ddmmyy
        ' for the MOVNOM record.
        VARI8 = Mid(CAJASD, 73, 6)
        fecha_ingreso_reg = Mid(CAJASD, 73, 6)
        fecha_baja_reg = Mid(CAJASD, 117, 6)
        If Strings.Right(VARI8, 2) > "25" Then FECHI = "19" Else FECHI = "20"
        FechaActual = VARI8
        NOMES(FechaActual, NOMBRES)
        VARI8 = Strings.Left(VARI8, 2) & " de " & NOMBRES & " de " & FECHI & Strings.Right(VARI8, 2)
        reg_depto = 1
        GoTo BuscaDepto

SiguienteClave:
        GHF = GHF + 1
        GoTo BuscaClave

Imprime:
        ' Mode 2 prints the recibo and then comes back to ImprimeRenunciaSi, which adds the
        ' renuncia only in mode 1, so no mode prints both. Every path then reaches
        ' GrabaMovimiento, which writes only in mode 3.
        If Celda_Voluntaria = 2 Then GoTo Recibo
ImprimeRenunciaSi:
        If Celda_Voluntaria = 1 Then GoTo ImprimeRenuncia
PasaGrabar:
        GoTo GrabaMovimiento

ImprimeRenuncia:
        ' Each printed line follows the same pattern: advance LinH by one line height, draw vnc2
        ' plus the text at C3, then write the same text without vnc2 to file 7.
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & FechaF1, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & FechaF1)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & FechaF2, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & FechaF2)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & TituloAnterior, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & TituloAnterior)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & titulo_secundario_new, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & titulo_secundario_new)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(50), My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(50))
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(25) & " F  I  N  I  Q  U  I  T  O  ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(25) & " F  I  N  I  Q  U  I  T  O  ")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Hacemos constar por el presente documento, que el trabajador  cuya firma", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "Hacemos constar por el presente documento, que el trabajador  cuya firma")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "aparece al calce, en senal de conformidad con lo aqui asentado, con esta", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "aparece al calce, en senal de conformidad con lo aqui asentado, con esta")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "fecha , renuncia  en  forma  irrevocable  al  puesto  que  como  empleado", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "fecha , renuncia  en  forma  irrevocable  al  puesto  que  como  empleado")
        LinH += LineaY
        ' nombre_depto is the 12-character name from MSTDEP. If BuscaDepto finds no match it stays
        ' empty and the sentence prints without it.
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "del departamento de " & nombre_depto & " venia desempenando en esta empresa desde", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "del departamento de " & nombre_depto & " venia desempenando en esta empresa desde")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "el mes de " & mes_ingreso & ", y no tiene absolutamente nada que reclamar por", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "el mes de " & mes_ingreso & ", y no tiene absolutamente nada que reclamar por")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "ningun concepto, ya que se encuentra cubierto de todas las prestaciones y", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "ningun concepto, ya que se encuentra cubierto de todas las prestaciones y")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "salarios, que como empleado  tenia derecho.  Asimismo en este acto  esta", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "salarios, que como empleado  tenia derecho.  Asimismo en este acto  esta")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "recibiendo  las prestaciones que le corresponden.                        ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "recibiendo  las prestaciones que le corresponden.                        ")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & " ")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "FECHA DE INGRESO" & Space(30) & VARI8, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "FECHA DE INGRESO" & Space(30) & VARI8)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "FECHA DE RENUNCIA" & Space(29) & TITULO1a, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "FECHA DE RENUNCIA" & Space(29) & TITULO1a)
        LinH += LineaY
        ' Seniority days and the daily, integrated and average salaries are printed from the form
        ' labels exactly as shown, not from values computed here. The average salary line appears
        ' only when Label25 is non-zero.
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "SALARIO DIARIO   " & Space(27) & Label14.Text, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "SALARIO INTEGRADO" & Space(27) & Label15.Text, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        If Val(Label25.Text) <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "SALARIO PROMEDIO     " & Space(27) & Label25.Text, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        End If
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        ' In the renuncia every concept line appears only when its amount is non-zero. Aguinaldo
        ' and prima vacacional are each followed by an extra blank line.
        If Val(VARIABLE_TEXTO) <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "PARTE PROPORCIONAL DEL Aguinaldo                        " & VARIABLE_TEXTO, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "PARTE PROPORCIONAL DEL Aguinaldo                        " & VARIABLE_TEXTO)
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, "")
        End If
        If Val(VARIABLE_TEXTO1) <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "PARTE PROPORCIONAL DE Vacaciones                        " & VARIABLE_TEXTO1, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "PARTE PROPORCIONAL DE Vacaciones                        " & VARIABLE_TEXTO1)
        End If
        If Val(VARIABLE_TEXTO3) <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Septimo Dia DE Vacaciones                               " & VARIABLE_TEXTO3, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "Septimo Dia DE Vacaciones                               " & VARIABLE_TEXTO3)
        End If
        If Val(VARIABLE_TEXTO2) <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Prima Vacacional                                        " & VARIABLE_TEXTO2, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "Prima Vacacional                                        " & VARIABLE_TEXTO2)
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, "")
        End If
        If compensacion <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "COMPENSACION                                            " & VARIABLE_TEXTO4, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "COMPENSACION                                            " & VARIABLE_TEXTO4)
        End If
        If indemnizacion_90 <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "INDEMNIZACION 90 DIAS                                   " & VARIABLE_TEXTO5, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "INDEMNIZACION 90 DIAS                                   " & VARIABLE_TEXTO5)
        End If
        If indemnizacion_20 <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "INDEMNIZACION 20 DIAS X A¥O                             " & VARIABLE_TEXTO6, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "INDEMNIZACION 20 DIAS X A¥O                             " & VARIABLE_TEXTO6)
        End If
        If prima_antiguedad <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "PRIMA DE ANTIGUEDAD 12 DIAS POR A¥O                     " & VARIABLE_TEXTO7, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "PRIMA DE ANTIGUEDAD 12 DIAS POR A¥O                     " & VARIABLE_TEXTO7)
        End If
        If descuento_prestamos <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "DESCUENTOS SOBRE PRESTAMOS                              " & VARIABLE_TEXTO8, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "DESCUENTOS SOBRE PRESTAMOS                              " & VARIABLE_TEXTO8)
        End If
        ' Pension and fondo de ahorro print under the captions chosen from FALTAS.TXT and
        ' FALTAS1.TXT, so either amount can appear under either heading.
        If pension <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Lavar3 & "                                     " & VARIABLE_TEXTO9, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & Lavar3 & "                                     " & VARIABLE_TEXTO9)
        End If
        If fondo_ahorro <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Lavar4 & "                                     " & VARIABLE_TEXTO10, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & Lavar4 & "                                     " & VARIABLE_TEXTO10)
        End If
        If descuento_infonavit <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "DESCUENTO Credito INFONAVIT                             " & VARIABLE_TEXTO11, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "DESCUENTO Credito INFONAVIT                             " & VARIABLE_TEXTO11)
        End If
        If isr <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "ISR                                                     " & VARIABLE_TEXTO12, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "ISR                                                     " & VARIABLE_TEXTO12)
        End If
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(56) & "-------------", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(56) & "-------------")
        LinH += LineaY
        ' TOTAL LIQUIDACION shows TOTAL11 without total_otras, while the amount in words printed
        ' next includes total_otras.
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(35) & "TOTAL LIQUIDACION  = " & VARIABLE_TEXTO13, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(35) & "TOTAL LIQUIDACION  = " & VARIABLE_TEXTO13)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(56) & "=============", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(56) & "=============")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        ' The amount in words comes from the shared ImporteLetra block. regreso_letra 1 brings
        ' control back to ImprimeLetraRenuncia and then to the signature block.
        GoTo LetraRenuncia

FirmaRenuncia:
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & TextT, My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, NOMBRE_EMPR & TextT)
        PrintLine(7, "")
        LinH += LineaY
        ' The employee name, RFC and IMSS number come from the MSTNOM record and are indented 40
        ' spaces. After them PasaGrabar goes to GrabaMovimiento, which in the printing modes only
        ' closes the files.
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(40) & nombre_empleado, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(40) & nombre_empleado)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(40) & "R.F.C.   = " & rfc_empleado, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(40) & "R.F.C.   = " & rfc_empleado)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(40) & "IMSS     = " & imss_empleado, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(40) & "IMSS     = " & imss_empleado)
        GoTo PasaGrabar

Cierra:
        ' Cierra closes every open file number at once; Fin closes again and releases the font.
        FileClose()
        GoTo Fin

LetraRenuncia:
        regreso_letra = 1
        GoTo ImporteLetra

ImprimeLetraRenuncia:
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & importe_letra, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & importe_letra)
        GoTo FirmaRenuncia

        'IMPORTE CON LETRA
ImporteLetra:
        ' Spells the net total plus total_otras. Str puts a leading space before non-negative
        ' values, which Right(DEC, Len - 1) strips, and the centavos are rounded, not cut.
        ' Example: 1234.56 gives 123456, padded to 00000123456, so CENTAVO is 56 and
        ' the pesos are 000001234. Only nine peso digits survive the padding. A negative total
        ' loses its sign and is spelled as positive.
        DEC = Str((TOTAL11 + total_otras) * 100)
        DEC_entero = Math.Round(Val(DEC))
        DEC = Str(DEC_entero)
        DEC = Strings.Right("0000000000" & Strings.Right(DEC, Len(DEC) - 1), 11)
        CENTAVO = Strings.Right(DEC, 2)
        DEC = Strings.Left(DEC, Len(DEC) - 2)
        ' LISTA_400 holds the nine peso digits read from the right. Index 1 is units, 2 tens, 3
        ' hundreds, and so on up to 9, hundreds of millions. For 000001234, entries 1 to 4 are 4,
        ' 3, 2, 1 and the rest are 0.
        Decimas = 9
        Fibra = 1
        Do
            LISTA_400(Fibra) = Mid(DEC, Decimas, 1)
            Decimas = Decimas - 1
            Fibra = Fibra + 1
        Loop While Fibra <= 9
        ' The three groups of three digits are spelled by the same ProcesaGrupo code at different
        ' positions. grupo picks the assembler that receives the words. unidades_texto,
        ' decenas_texto and centenas_texto are shared scratch, so each group's text must be
        ' assembled before the positions move on.
        pos_unidad = 1
        pos_decena = 2
        pos_centena = 3
        GoTo IniciaGrupos

ProcesaGrupo:
        Limite1 = Val(LISTA_400(pos_unidad))
        Limite2 = Val(LISTA_400(pos_decena))
        Limite3 = Val(LISTA_400(pos_centena))
        ' A tens digit of 1 means a number from 10 to 19. The units word is skipped here, and
        ' TextoDiez later supplies the whole word, such as QUINCE for 15.
        If LISTA_400(pos_decena) = "1" And LISTA_400(pos_unidad) >= "0" And LISTA_400(pos_unidad) <= "9" Then GoTo TomaDecena
        digito_unidad = LISTA_400(pos_unidad)
        GoTo TextoUnidad
RegresaUnidad:
        conector_unidad = conector
TomaDecena:
        digito_decena = LISTA_400(pos_decena)
        GoTo TextoDecena
RegresaDecena:
        ' Outside the 10 to 19 case, conector_decena keeps the joiner from TextoDecena. That is Y
        ' for a non-zero tens digit and empty for 0 or for VEINT, because VEINTI is written joined
        ' to the unit.
        If Not (LISTA_400(pos_decena) = "1" And LISTA_400(pos_unidad) >= "0" And LISTA_400(pos_unidad) <= "9") Then GoTo SinDiez
        par_decena = LISTA_400(pos_decena) & LISTA_400(pos_unidad)
        GoTo TextoDiez
RegresaDiez:
        conector_decena = conector
        GoTo TomaCentena
SinDiez:
        conector_decena = conector
TomaCentena:
        digito_centena = LISTA_400(pos_centena)
        GoTo TextoCentena
RegresaCentena:
        conector_centena = conector
        ' Control returns to the assembler of the current group. grupo is set before every entry
        ' into ProcesaGrupo.
        If grupo = 1 Then GoTo GrupoUnidades
        If grupo = 2 Then GoTo GrupoMiles
        If grupo = 3 Then GoTo GrupoMillones
IniciaGrupos:
        grupo = 1
        GoTo ProcesaGrupo
GrupoUnidades:
        ' In the units group the joiner is dropped when the tens digit is 0 or the tens word ends
        ' in I. So 234 gives DOSCIENTOS TREINTA Y CUATRO, 204 gives DOSCIENTOS CUATRO and 221
        ' gives DOSCIENTOS VEINTIUN.
        If LISTA_400(pos_decena) = "0" Then conector_unidad = ""
        If Strings.Right(decenas_texto, 1) = "I" Then conector_unidad = ""
        texto_unidades = centenas_texto & " " & decenas_texto & conector_unidad & unidades_texto
        pos_unidad = 4
        pos_decena = 5
        pos_centena = 6
        grupo = 2
        GoTo ProcesaGrupo
GrupoMiles:
        ' MIL is added only when the thousands group is non-zero, so 1000234 reads UN MILLON
        ' followed by DOSCIENTOS TREINTA Y CUATRO.
        If LISTA_400(pos_unidad) = "0" And LISTA_400(pos_decena) = "0" And LISTA_400(pos_centena) = "0" Then
            mil_texto = ""
        Else
            mil_texto = "MIL "
        End If
        If LISTA_400(pos_unidad) = "0" Then conector_decena = ""
        If Strings.Right(decenas_texto, 1) = "I" Then conector_decena = ""
        ' texto_miles ends with MIL and a blank, or with nothing, so it sits directly in front of
        ' texto_unidades. For 1234.56 the thousands group is 001, texto_miles is " UN MIL ", and
        ' the result reads SON: then UN MIL DOSCIENTOS TREINTA Y CUATRO PESOS 56/100 M.N., with
        ' extra blanks after SON:.
        texto_miles = centenas_texto & " " & decenas_texto & conector_decena & unidades_texto & " " & mil_texto
        pos_unidad = 7
        pos_decena = 8
        pos_centena = 9
        grupo = 3
        GoTo ProcesaGrupo
GrupoMillones:
        If LISTA_400(pos_unidad) = "0" And LISTA_400(pos_decena) = "0" And LISTA_400(pos_centena) = "0" Then
            millones_texto = ""
        Else
            millones_texto = "MILLONES "
        End If
        ' A millions group of exactly 001 uses the singular MILLON. Any other non-zero group uses
        ' MILLONES, and 000 adds no word.
        If LISTA_400(pos_unidad) = "1" And LISTA_400(pos_decena) = "0" And LISTA_400(pos_centena) = "0" Then millones_texto = "MILLON "
        If LISTA_400(pos_unidad) = "0" Then conector_decena = ""
        If Strings.Right(decenas_texto, 1) = "I" Then conector_decena = ""
        importe_letra = centenas_texto & " " & decenas_texto & conector_decena & unidades_texto & " " & millones_texto
        ' The groups are joined in the order millions, thousands, units, followed by PESOS and the
        ' two centavo digits over 100. regreso_letra then returns to the renuncia printer (1) or
        ' the recibo printer (2).
        importe_letra = " ( SON:  " & importe_letra & texto_miles & texto_unidades & " PESOS " & CENTAVO & "/100 M.N.)"
        If regreso_letra = 1 Then GoTo ImprimeLetraRenuncia
        If regreso_letra = 2 Then GoTo ImprimeLetraRecibo
TextoUnidad:
        ' A zero unit gives an empty word, an empty joiner and letra_veinte E, so 20 reads VEINTE.
        ' Any other unit sets the joiner Y and letra_veinte I.
        If digito_unidad = "1" Then unidades_texto = "UN"
        If digito_unidad = "2" Then unidades_texto = "DOS"
        If digito_unidad = "3" Then unidades_texto = "TRES"
        If digito_unidad = "4" Then unidades_texto = "CUATRO"
        If digito_unidad = "5" Then unidades_texto = "CINCO"
        If digito_unidad = "6" Then unidades_texto = "SEIS"
        If digito_unidad = "7" Then unidades_texto = "SIETE"
        If digito_unidad = "8" Then unidades_texto = "OCHO"
        If digito_unidad = "9" Then unidades_texto = "NUEVE"
        If digito_unidad = "0" Then
            unidades_texto = ""
            conector = ""
            letra_veinte = "E"
        Else
            letra_veinte = "I"
            conector = " Y "
        End If
        GoTo RegresaUnidad
TextoDecena:
        If digito_decena = "1" Then decenas_texto = "DIEZ"
        ' VEINT takes its last letter from the unit just spelled and clears the joiner. This gives
        ' VEINTE for 20 and VEINTI joined to the unit for 21 to 29.
        If digito_decena = "2" Then
            decenas_texto = "VEINT" & letra_veinte
            conector = ""
        End If
        If digito_decena = "3" Then decenas_texto = "TREINTA"
        If digito_decena = "4" Then decenas_texto = "CUARENTA"
        If digito_decena = "5" Then decenas_texto = "CINCUENTA"
        If digito_decena = "6" Then decenas_texto = "SESENTA"
        If digito_decena = "7" Then decenas_texto = "SETENTA"
        If digito_decena = "8" Then decenas_texto = "OCHENTA"
        If digito_decena = "9" Then decenas_texto = "NOVENTA"
        If digito_decena = "0" Then
            decenas_texto = ""
            conector = ""
        Else
            conector = " Y "
        End If
        GoTo RegresaDecena
TextoCentena:
        ' CIEN stands alone only when the tens and units of the group are both 0, as in 100.
        ' Otherwise it becomes CIENTO, as in CIENTO CINCO.
        If LISTA_400(pos_unidad) = "0" And LISTA_400(pos_decena) = "0" Then
            sufijo_cien = ""
        Else
            sufijo_cien = "TO"
        End If
        If digito_centena = "1" Then centenas_texto = "CIEN" & sufijo_cien
        If digito_centena = "2" Then centenas_texto = "DOSCIENTOS"
        If digito_centena = "3" Then centenas_texto = "TRESCIENTOS"
        If digito_centena = "4" Then centenas_texto = "CUATROCIENTOS"
        If digito_centena = "5" Then centenas_texto = "QUINIENTOS"
        If digito_centena = "6" Then centenas_texto = "SEISCIENTOS"
        If digito_centena = "7" Then centenas_texto = "SETECIENTOS"
        If digito_centena = "8" Then centenas_texto = "OCHOCIENTOS"
        If digito_centena = "9" Then centenas_texto = "NOVECIENTOS"
        If digito_centena = "0" Then
            centenas_texto = ""
            conector = ""
        Else
            conector = " Y"
        End If
        GoTo RegresaCentena
TextoDiez:
        ' For 10 to 19 the whole number word goes into decenas_texto, and unidades_texto is
        ' emptied. The joiner is cleared so nothing is inserted between them.
        If par_decena = "10" Then
            unidades_texto = ""
            decenas_texto = "DIEZ"
        End If
        If par_decena = "11" Then
            unidades_texto = ""
            decenas_texto = "ONCE"
        End If
        If par_decena = "12" Then
            unidades_texto = ""
            decenas_texto = "DOCE"
        End If
        If par_decena = "13" Then
            unidades_texto = ""
            decenas_texto = "TRECE"
        End If
        If par_decena = "14" Then
            unidades_texto = ""
            decenas_texto = "CATORCE"
        End If
        If par_decena = "15" Then
            unidades_texto = ""
            decenas_texto = "QUINCE"
        End If
        If par_decena = "16" Then
            unidades_texto = ""
            decenas_texto = "DIECISEIS"
        End If
        If par_decena = "17" Then
            unidades_texto = ""
            decenas_texto = "DIECISIETE"
        End If
        If par_decena = "18" Then
            unidades_texto = ""
            decenas_texto = "DIECIOCHO"
        End If
        If par_decena = "19" Then
            unidades_texto = ""
            decenas_texto = "DIECINUEVE"
        End If
        conector = ""
        GoTo RegresaDiez

        'GRABA EL MOVIMIENTO DEL FINIQUITO
GrabaMovimiento:
        ' Only mode 3 writes; the printing modes only close the files here. With Combo1 set to S,
        ' the average salary in Label25 replaces both the daily salary and the base salary stored
        ' in the record.
        If Celda_Voluntaria <> 3 Then GoTo Cierra
        If Combo1.Text = "S" Then
            salario_diario_g = Val(Label25.Text)
        Else
            salario_diario_g = Val(Label14.Text)
        End If
        salario_integrado_g = Val(Label15.Text)
        If Combo1.Text = "S" Then
            salario_base_g = Val(Label25.Text)
        Else
            salario_base_g = Val(Label16.Text)
        End If
        fecha_baja_g = Baja_Ano
        fecha_baja_g2 = Fecha_Baja2
        relleno_final = "  "
        relleno_dias = "    .000"
        ' The record is built from text pieces of fixed width: Numa 12 for most money columns and
        ' 8 for the narrower ones.
        Juan1 = campo_01 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_01 = STOTAL_DIGITO
        ' Label34 decides where campo_02 and compensacion go. 6 puts campo_02 in texto_02 and
        ' compensacion in texto_30, and 3 swaps them. caja_guarda is joined without offsets, so
        ' every piece must keep its width for later columns to stay where the NOM scans read them.
        If Val(Label34.Text) = 6 Then
            Juan1 = campo_02 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
            texto_02 = STOTAL_DIGITO
        End If
        If Val(Label34.Text) = 3 Then
            Juan1 = compensacion : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
            texto_02 = STOTAL_DIGITO
        End If
        Juan1 = vacaciones_prop : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO1 = STOTAL_DIGITO
        Juan1 = aguinaldo : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO = STOTAL_DIGITO
        Juan1 = campo_03 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_03 = STOTAL_DIGITO
        Juan1 = Val(campo_texto) : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO20 = STOTAL_DIGITO
        Juan1 = prima_vacacional : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO2 = STOTAL_DIGITO
        Juan1 = campo_04 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_04 = STOTAL_DIGITO
        Juan1 = descuento_prestamos : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_05 = STOTAL_DIGITO
        ' texto_06 to texto_09 are built with Str instead of NUMEROS. The leading blank that Str
        ' puts before a non-negative number is dropped, and the digits are right-aligned in 2 or 8
        ' characters. So 5 becomes a blank and 5, and 123 becomes five blanks and 123.
        texto_06 = Str(campo_05)
        texto_06 = Strings.Right(texto_06, Len(texto_06) - 1)
        texto_06 = Strings.Right("  " & texto_06, 2)
        texto_07 = Str(campo_06)
        texto_07 = Strings.Right(texto_07, Len(texto_07) - 1)
        texto_07 = Strings.Right("        " & texto_07, 8)
        texto_08 = Str(campo_07)
        texto_08 = Strings.Right(texto_08, Len(texto_08) - 1)
        texto_08 = Strings.Right("        " & texto_08, 8)
        texto_09 = Str(campo_08)
        texto_09 = Strings.Right(texto_09, Len(texto_09) - 1)
        texto_09 = Strings.Right("        " & texto_09, 8)
        Juan1 = campo_09 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_10 = STOTAL_DIGITO
        Juan1 = campo_10 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_11 = STOTAL_DIGITO
        Juan1 = campo_11 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_12 = STOTAL_DIGITO
        Juan1 = campo_12 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_13 = STOTAL_DIGITO
        Juan1 = total_otras : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_14 = STOTAL_DIGITO
        Juan1 = campo_13 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_15 = STOTAL_DIGITO
        Juan1 = campo_14 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_16 = STOTAL_DIGITO
        Juan1 = salario_diario_g : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_17 = STOTAL_DIGITO
        Juan1 = salario_integrado_g : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_18 = STOTAL_DIGITO
        Juan1 = SUMITO1 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_19 = STOTAL_DIGITO
        Juan1 = campo_15 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_20 = STOTAL_DIGITO
        Juan1 = campo_16 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_21 = STOTAL_DIGITO
        Juan1 = fondo_ahorro : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_22 = STOTAL_DIGITO
        Juan1 = campo_17 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_23 = STOTAL_DIGITO
        Juan1 = campo_18 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_24 = STOTAL_DIGITO
        Juan1 = campo_19 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_25 = STOTAL_DIGITO
        Juan1 = campo_20 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_26 = STOTAL_DIGITO
        Juan1 = indemnizacion_90 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO5 = STOTAL_DIGITO
        Juan1 = indemnizacion_20 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO6 = STOTAL_DIGITO
        Juan1 = prima_antiguedad : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO7 = STOTAL_DIGITO
        Juan1 = campo_21 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_27 = STOTAL_DIGITO
        Juan1 = pension : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_28 = STOTAL_DIGITO
        Juan1 = campo_22 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_29 = STOTAL_DIGITO
        If Val(Label34.Text) = 6 Then
            Juan1 = compensacion : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
            texto_30 = STOTAL_DIGITO
        End If
        If Val(Label34.Text) = 3 Then
            Juan1 = campo_02 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
            texto_30 = STOTAL_DIGITO
        End If
        Juan1 = campo_23 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_31 = STOTAL_DIGITO
        Juan1 = septimo_dia : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        VARIABLE_TEXTO3 = STOTAL_DIGITO
        Juan1 = campo_24 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_32 = STOTAL_DIGITO
        Juan1 = campo_25 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_33 = STOTAL_DIGITO
        Juan1 = isr : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_34 = STOTAL_DIGITO
        Juan1 = campo_26 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_35 = STOTAL_DIGITO
        Juan1 = salario_base_g : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_36 = STOTAL_DIGITO
        Juan1 = campo_27 : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_37 = STOTAL_DIGITO
        Juan1 = descuento_infonavit : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_38 = STOTAL_DIGITO
        Juan1 = campo_28 : Numa = 12 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_39 = STOTAL_DIGITO
        Juan1 = total_exento : Numa = 8 : NUMEROS(STOTAL_DIGITO, Juan1, Numa)
        texto_exento = STOTAL_DIGITO
        ' The type character is recomputed from the same three boxes used before the search, so
        ' the record carries the type that BuscaCaptura checked.
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then
            infonavit = "D"
        Else
            infonavit = "6"
        End If
        digito_dias = Mid(numero_dias, 1, 1)
        cola_dias = Strings.Right(numero_dias, 4)
        ' Bloque12 starts with the four-character key, a 0, and the Text16 date twice, at
        ' positions 6 to 11 and 12 to 17. Those are the two dates the NOM scans read. If each
        ' NUMEROS result is exactly Numa wide, aguinaldo lands at 59 to 70 and, in Bloque13, prima
        ' vacacional at 95 to 106. Those match the 11 characters read from positions 60 and 96 in
        ' BuscaMovimientos.
        Bloque12 = CLAVECIA & "0" & Strings.Left(Text16.Text, 6) & Strings.Left(Text16.Text, 6) & relleno_dias & texto_01 & campo_libre & " " & texto_02 & VARIABLE_TEXTO1 & VARIABLE_TEXTO
        Bloque13 = texto_03 & texto_14 & VARIABLE_TEXTO2 & texto_04 & texto_33 & texto_34 & texto_35 & texto_05 & texto_38 & texto_39 & departamento & "0" & texto_06 & "0"
        Bloque14 = texto_07 & texto_08 & texto_36 & texto_10 & texto_11 & texto_12 & texto_13
        Bloque15 = VARIABLE_TEXTO20 & texto_15 & texto_16 & texto_17 & texto_18 & texto_19 & texto_20 & texto_21 & texto_22 & texto_23 & texto_24 & texto_25 & "    "
        Bloque16 = VARIABLE_TEXTO5 & VARIABLE_TEXTO6 & VARIABLE_TEXTO7 & texto_27 & texto_28 & fecha_ingreso_reg & fecha_baja_reg & texto_30 & texto_31 & texto_37 & VARIABLE_TEXTO3 & texto_09 & texto_32 & relleno_final
        ' With every piece at its expected width, caja_guarda is 600 characters. The type
        ' character falls at position 500, where both NOM scans look for it, and $ falls at 600.
        ' texto_exento then overwrites the 8 characters starting at 473.
        caja_guarda = Bloque12 & Bloque13 & Bloque14 & Bloque15 & Bloque16 & "     .00 " & infonavit & Space(99) & "$"
        Mid(caja_guarda, 473, 8) = texto_exento
        ' The movement always goes to record 1 of MOVNOM, which the startup check required to be
        ' empty.
        FilePut(2, caja_guarda, 1, True)
        GoTo Cierra

BuscaDepto:
        Do
            ' BuscaDepto scans MSTDEP linearly, with the department code at positions 4 to 5 of
            ' each 150-character record. Reaching the end without a match still goes on to
            ' printing, with the names left empty.
            If reg_depto > LOF(3) / 150 Then GoTo Imprime
            FileGet(3, caja_depto, reg_depto, True)
            If Mid(caja_depto, 4, 2) = departamento Then
                nombre_depto = Mid(caja_depto, 12, 12)
                nombre_depto_largo = Mid(caja_depto, 12, 40)
                GoTo Imprime
            End If
            reg_depto = reg_depto + 1
        Loop

        'BUSQUEDA BINARIA DEL TRABAJADOR EN MSTNOM
BuscaTrabajador:
        ' Binary search of MSTNOM by the four-character key, so the records must be sorted
        ' ascending by that key as a string. POSREAL holds the fractional position and SALTOREAL
        ' the step, halved on each probe. POS is reset to Int(POSREAL), so the SALTOPOS
        ' steps never reach the read.
        POS = LOF(1) / 600
        POSREAL = LOF(1) / 600
        POSENT = Int(POSREAL)
        POSFRAC = POSREAL - POSENT + 1
        SALTOPOS = POS
        SALTOREAL = POSREAL
        Do
            ' The clamps keep the probe between record 1 and the last record, because POSREAL
            ' can step past either end.
            If POS < 1 Then POS = 1
            If POS > LOF(1) / 600 Then POS = LOF(1) / 600
            FileGet(1, CAJASD, POS, True)
            ' The search gives up once the step is below 0.01 record. At that point the record
            ' just read is not compared, departamento is cleared and encontrado is still 0, so
            ' ValidaTrabajador reports the key as missing. With 8 records and the key in record 3,
            ' the probes are 8, 4, 2 and then 3.
            If SALTOREAL < 0.01 Then
                departamento = ""
                GoTo ValidaTrabajador
            End If
            registro_mst = CAJASD
            SALTOPOS = SALTOPOS / 2
            SALTOREAL = SALTOREAL / 2
            clave_leida = Mid(registro_mst, 1, 4)
            If clave_leida > clave_trabajador Then
                POS = POS - SALTOPOS
                POSREAL = POSREAL - SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            ElseIf clave_leida < clave_trabajador Then
                POS = POS + SALTOPOS
                POSREAL = POSREAL + SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            Else
                Exit Do
            End If
        Loop
        'Tenemos el Trabajador
        VARI8 = Mid(registro_mst, 73, 6)
        encontrado = 1
        GoTo ValidaTrabajador

Antiguedad:
        SUMA_PRESTAMO1 = Val(Label16.Text)
        If variable_letras = 1 Then
            Uno_Infonavit = SUMA_PRESTAMO1
        Else
            Uno_Infonavit = SUMA_PRESTAMO1 * 7 / 6
        End If
        ' Seniority uses the ingreso date from Label17, not the one read from MSTNOM, and the Baja
        ' date from Text1. Both are ddmmyy and become ddmmyyyy with the 25 pivot, so 150320
        ' becomes 15032020.
        VARI8 = Label17.Text ' VARI8 = FECHA DE INGRESO
        Baja_Ano = Text1.Text
        If Strings.Right(VARI8, 2) > "25" Then FECHI = "19" Else FECHI = "20"
        VARI8 = Strings.Left(VARI8, 4) & FECHI & Strings.Right(VARI8, 2)
        If Strings.Right(Baja_Ano, 2) > "25" Then FECHI = "19" Else FECHI = "20"
        Baja_Ano = Strings.Left(Baja_Ano, 4) & FECHI & Strings.Right(Baja_Ano, 2)
        Variable_x1 = Val(Strings.Right(VARI8, 4))
        variableaño = Val(Strings.Right(Baja_Ano, 4))
        ' Variable1a counts the calendar years strictly between the two years, so 2020 and 2024
        ' give 3. Dates in the same year give -1, which skips straight to ComparaFechas with both
        ' partial-year counts still 0.
        Variable1a = variableaño - Variable_x1 - 1 'CALCULOS DE LOS AÑOS
        If Variable1a < 0 Then GoTo ComparaFechas
        'PRIMER AÑO
        tis_dias = Val(Mid(VARI8, 3, 2))
        DIASMES(tis_dias, sufijo_cien, digito_unidad)
        Dias_Ingreso_TempA = sufijo_cien - (digito_unidad - Val(Strings.Left(VARI8, 2)))
        tis_dias = 12
        DIASMES(tis_dias, sufijo_cien, digito_unidad)
        dias_fin_mes = sufijo_cien - (digito_unidad - 31)
        Varia_bila = dias_fin_mes - Dias_Ingreso_TempA + 1
        tis_dias = 1
        DIASMES(tis_dias, sufijo_cien, digito_unidad)
        Dias_Ingreso_TempA = sufijo_cien - (digito_unidad - 1)
        'SEGUNDO AÑO
        tis_dias = Val(Mid(Baja_Ano, 3, 2))
        DIASMES(tis_dias, sufijo_cien, digito_unidad)
        dias_fin_mes = sufijo_cien - (digito_unidad - Val(Strings.Left(Baja_Ano, 2)))
        Variable_Septiembre = dias_fin_mes - Dias_Ingreso_TempA + 1
        ' Whole years count as 365.25 days and are truncated: 3 years give Int(1095.75) = 1095.
        ' Both partial years are added to that.
        Variable_1en_1 = Int(Variable1a * 365.25) + Varia_bila + Variable_Septiembre
ComparaFechas:
        ' Comparing mmdd strings tells whether the anniversary in the Baja year has been reached.
        ' If not, seniority stays at whole years plus both partial years. If it has been reached,
        ' the Baja year counts as a full year and MismoAnio adds the days since the anniversary.
        If (Mid(VARI8, 3, 2) & Mid(VARI8, 1, 2)) > (Mid(Baja_Ano, 3, 2) & Mid(Baja_Ano, 1, 2)) Then
            Variable_1en_1 = Int(Variable1a * 365.25) + Varia_bila + Variable_Septiembre
        Else
            Variable_1en_1 = Int((Variable1a + 1) * 365.25)
            GoTo MismoAnio
        End If
        Variable_1en_2 = Variable_1en_1
        REBO = Variable_1en_2 / 365
        variables_cadena = Str(Variable_1en_2)
        ' Vacaciones receives the seniority in years (days / 365) and fills DVC. DVC loses one
        ' whenever there is any seniority, and it then multiplies the 90-day exemption. Beyond 365
        ' days, Variable_1en_2 is replaced by the partial-year days, which then feed dias_tope.
        Vacaciones(REBO, DVC, variable_vaca, porcentaje_vaca)
        Proporcion_Vacaciones = Varia_bila + Variable_Septiembre
        If Variable_1en_2 > 0 Then DVC = DVC - 1
        If Variable_1en_2 > 365 Then Variable_1en_2 = Proporcion_Vacaciones
        GoTo CalculaIndemnizacion
MismoAnio:
        ' The days between the ingreso and Baja positions, counted at both ends, are added to the
        ' whole years. Ingreso 10 March 2020 and Baja 15 March 2024 give Int(4 * 365.25) = 1461,
        ' plus 15 - 10 + 1 = 6, for 1467. Ingreso 1 March and Baja 31 March of the same year give
        ' 0 + 31.
        tis_dias = Val(Mid(VARI8, 3, 2))
        DIASMES(tis_dias, sufijo_cien, digito_unidad)
        Dias_Ingreso_TempA = sufijo_cien - (digito_unidad - Val(Strings.Left(VARI8, 2)))
        tis_dias = Val(Mid(Baja_Ano, 3, 2))
        DIASMES(tis_dias, sufijo_cien, digito_unidad)
        dias_fin_mes = sufijo_cien - (digito_unidad - Val(Strings.Left(Baja_Ano, 2)))
        Variable_1en_2 = Variable_1en_1 + (dias_fin_mes - Dias_Ingreso_TempA + 1)
        antiguedad_total = Variable_1en_2
        variables_cadena = Str(Variable_1en_2)
        REBO = Variable_1en_2 / 365
        Vacaciones(REBO, DVC, variable_vaca, porcentaje_vaca)
        Proporcion_Vacaciones = dias_fin_mes - Dias_Ingreso_TempA + 1
        If Variable_1en_2 > 0 Then DVC = DVC - 1
        If Variable_1en_2 > 365 Then Variable_1en_2 = Proporcion_Vacaciones
        GoTo CalculaIndemnizacion

CalculaGravados:
        ' This block works in hundredths: the daily salary, aguinaldo and prima are multiplied by
        ' 100 to match the SUNO_X_MAS1 limits. isr is zeroed here, so the early exits to AjustaISR
        ' leave it at 0.
        salario_diario_cent = Val(Label14.Text) * 100
        factor_90 = 0
        indem_gravada = 0
        exento_indemnizacion = 0
        suma_01 = 0
        isr = 0
        suma_02 = 0
        suma_03 = 0
        campo_27 = 0
        prima_gravada = 0
        suma_04 = 0
        suma_05 = 0
        aguinaldo_mensual = 0
        suma_06 = 0
        suma_07 = 0
        campo_10 = 0
        suma_05 = 0
        base_sub_final = 0
        suma_08 = 0
        suma_09 = 0
        suma_10 = 0
        suma_11 = 0
        suma_12 = 0
        prima_gravada = 0
        suma_06 = 0
        suma_17 = 0
        impuesto_final = 0
        suma_07 = 0
        suma_13 = 0
        aguinaldo_mensual = 0
        aguinaldo_gravado = 0
        suma_05 = 0
        suma_14 = 0
        suma_04 = 0
        suma_15 = 0
        suma_16 = 0
        campo_27 = 0
        prima_gravada = 0
        suma_04 = 0
        suma_05 = 0
        aguinaldo_mensual = 0
        suma_06 = 0
        suma_07 = 0
        suma_12 = 0
        campo_10 = 0
        suma_17 = 0
        impuesto_final = 0
        base_sub_final = 0
        subsidio_final = 0
        acumulado_extra = acumulado_extra + acumula_extra
        ' tope_minimo is SUNO_X_MAS1 over 30.4 days, used as a monthly floor. A projected monthly
        ' income below it gets no ISR.
        tope_minimo = SUNO_X_MAS1 * 30.4 + ajuste_minimo
        'AGUINALDO
        If graba_exento = "S" Then
            If aguinaldo > 0 Then
                aguinaldo_mensual = aguinaldo * 100
                aguinaldo_gravado = aguinaldo_mensual
                aguinaldo_mensual = aguinaldo_mensual / 12
            End If
        Else
            exento_aguinaldo = SUNO_X_MAS1 * 30 - aguinaldo_pagado
            ' Flooring at 0 means that earlier payments beyond the limit make the whole new
            ' aguinaldo taxable, without ever raising the taxable amount above it.
            If exento_aguinaldo < 0 Then exento_aguinaldo = 0
            If exento_aguinaldo > aguinaldo * 100 Then
                total_exento = total_exento + aguinaldo * 100
            Else
                total_exento = total_exento + exento_aguinaldo
            End If
            If aguinaldo > 0 Then
                aguinaldo_mensual = aguinaldo * 100 - exento_aguinaldo
                aguinaldo_gravado = aguinaldo_mensual
                aguinaldo_mensual = aguinaldo_mensual / 12
            End If
        End If
        'PRIMA VACACIONAL
        If graba_exento = "S" Then
            prima_gravada = prima_vacacional * 100
        Else
            ' Prima vacacional follows the same rule with 15 times SUNO_X_MAS1, less prima already
            ' paid. The taxable prima is floored at 0, and a taxable aguinaldo under one hundredth
            ' counts as 0.
            exento_prima = SUNO_X_MAS1 * 15 - prima_pagada
            If exento_prima < 0 Then exento_prima = 0
            If exento_prima > prima_vacacional * 100 Then
                total_exento = total_exento + prima_vacacional * 100
            Else
                total_exento = total_exento + exento_prima
            End If
            If prima_vacacional > 0 Then prima_gravada = prima_vacacional * 100 - exento_prima
            If prima_gravada <= 0 Then prima_gravada = 0
            If aguinaldo_gravado < 1 Then aguinaldo_gravado = 0
            If aguinaldo_gravado = 0 Then
                aguinaldo_exento_f = aguinaldo
            Else
                aguinaldo_exento_f = exento_aguinaldo
            End If
            If prima_gravada = 0 Then
                prima_exenta_f = prima_vacacional
            Else
                prima_exenta_f = exento_prima
            End If
        End If
        suma_18 = 0
        GoTo Antiguedad

CalculaIndemnizacion:
        ' Seniority over 182 days counts as a full 365-day year for the proportional exemption;
        ' otherwise the actual days are used.
        If Variable_1en_2 > 182 Then
            dias_tope = 365
        Else
            dias_tope = Variable_1en_2
        End If
        ' factor_90 is 90 / 365. The exemption is 90 days of SUNO_X_MAS1 for each year in DVC,
        ' plus the 90/365 share for dias_tope, each rounded and divided by 100 into whole units.
        ' With SUNO_X_MAS1 10000, DVC 2 and 365 days, that is 9000.00 + 18000.00 = 27000.00.
        factor_90 = 0.2465753424657534
        exento_proporcional = Int(factor_90 * dias_tope * SUNO_X_MAS1 + 0.5) / 100
        exento_anios = Int(DVC * 90 * SUNO_X_MAS1 + 0.5) / 100
        exento_indemnizacion = exento_proporcional + exento_anios
        If graba_exento = "S" Then
            indem_gravada = (indemnizacion_90 + indemnizacion_20 + prima_antiguedad) * 100 / 100
        Else
            ' Indemnity amounts are in whole units here. The taxable part is their sum less the
            ' exemption, floored at 0, and total_exento grows by the smaller of the two, scaled to
            ' hundredths.
            If indemnizacion_90 + indemnizacion_20 + prima_antiguedad > 0 Then indem_gravada = ((indemnizacion_90 + indemnizacion_20 + prima_antiguedad) * 100 - exento_indemnizacion * 100) / 100
            If indem_gravada <= 0 Then indem_gravada = 0
            If exento_indemnizacion > indemnizacion_90 + indemnizacion_20 + prima_antiguedad Then
                total_exento = total_exento + (indemnizacion_90 + indemnizacion_20 + prima_antiguedad) * 100
            Else
                total_exento = total_exento + exento_indemnizacion * 100
            End If
        End If
        ' ingreso_mensual, in hundredths, is a year of salary plus the taxable settlement, all
        ' spread over 12 months. A daily salary of 300 gives 30000 * 365 / 12 = 912500, and 12000
        ' of taxable indemnity adds 100000. aguinaldo_gravado and prima_gravada are already in
        ' hundredths, so they are only divided by 12.
        ingreso_mensual = salario_diario_cent * 365 / 12 + (indem_gravada + compensacion) * 100 / 12 + (aguinaldo_gravado + prima_gravada) / 12 + vacaciones_prop * 100 / 12
        ' No ISR is computed when the income is under the floor, under 1, or tipo_calculo is A.
        ' ERH1 is reset so any later tariff scan starts at row 1.
        If ingreso_mensual < tope_minimo Then
            ERH1 = 1
            GoTo AjustaISR
        End If
        If ingreso_mensual < 1 Then
            ERH1 = 1
            GoTo AjustaISR
        End If
        If tipo_calculo = "A" Then
            ERH1 = 1
            GoTo AjustaISR
        End If
        ' The tariff is looked up twice. Pass 1 includes the settlement; IsrOrdinario then repeats
        ' the lookup with salary alone.
        paso_isr = 1
        GoTo BuscaTarifa

IsrOrdinario:
        isr_con_liq = isr_calculado
        If isr_con_liq <= 0 Then isr_con_liq = 0
        sub_con_liq = sub_calculado
        ingreso_mensual = salario_diario_cent * 365 / 12
        paso_isr = 2
        GoTo BuscaTarifa

IsrLiquidacion:
        isr_sin_liq = isr_calculado
        If isr_sin_liq <= 0 Then isr_sin_liq = 0
        sub_sin_liq = sub_calculado
        ' The settlement's ISR is the monthly tax difference between the two passes times 12, in
        ' whole units. 250000 with the settlement and 150000 without give (250000 - 150000) / 100
        ' * 12 = 12000. Both passes store the same salario_base as sub_calculado, so subsidio_isr
        ' comes out 0.
        isr = (isr_con_liq - isr_sin_liq) / 100 * 12
        subsidio_isr = (sub_con_liq - sub_sin_liq) / 100 * 12
        GoTo AjustaISR

        'TARIFA DEL ISR
BuscaTarifa:
        ' BuscaTarifa scans TAR1 linearly from row ERH1. Each 48-character row holds four
        ' 12-character numbers: lower limit, upper limit, fixed fee and percentage, each
        ' multiplied by 100 here. An income above every row reads the last row and goes straight
        ' to TarifaEncontrada, so the highest bracket applies.
        If ERH1 > LOF(4) / 48 Then
            FileGet(4, Abc, LOF(4) / 48, True)
        Else
            FileGet(4, Abc, ERH1, True)
            ' A row matches when lower limit <= income <= upper limit, with the income in
            ' hundredths.
            If ingreso_mensual < Val(Strings.Left(Abc, 12)) * 100 Then GoTo SiguienteTarifa
            If ingreso_mensual <= Val(Mid(Abc, 13, 12)) * 100 Then GoTo TarifaEncontrada
            GoTo SiguienteTarifa
        End If
TarifaEncontrada:
        limite_inferior = Val(Mid(Abc, 1, 12)) * 100
        cuota_fija = Val(Mid(Abc, 25, 12)) * 100
        tarifa_aux1 = 0
        tarifa_aux2 = 0
        bandera_tarifa = 1
        porcentaje_tarifa = Val(Mid(Abc, 37, 12)) * 100
        excedente = ingreso_mensual - limite_inferior
        ' The tax is the fixed fee plus the truncated excess over the lower limit times the rate.
        ' Income 912500, lower limit 800000, a rate of 10.88 (1088 after scaling) and fee 50000
        ' give Int(112500 * 0.1088) = 12240, so 62240 in all. TOTAL11 is only scratch here;
        ' Totaliza sets it again.
        impuesto_marginal = Int(excedente * (porcentaje_tarifa / 10000))
        TOTAL11 = Int(impuesto_marginal) + cuota_fija
        If PRE_FIN = "G" Then
            impuesto_final = TOTAL11
            ERH1 = 1
            GoTo RegresaISR
        End If
        impuesto_tarifa = TOTAL11
        base_sub = salario_base
        ' ERH1 returns to 1 so the next pass scans from the first row. subsidio_tarifa is 0, so
        ' isr_calculado equals the tariff tax.
        ERH1 = 1
        subsidio_tarifa = 0
        freg4 = 1
        subsidio_final = subsidio_tarifa
        base_sub_final = base_sub
        sub_calculado = base_sub
        subsidio_aplicado = subsidio_final
        isr_calculado = impuesto_tarifa - subsidio_aplicado
        impuesto_final = impuesto_tarifa - subsidio_aplicado
        bandera_tarifa = 1
RegresaISR:
        ' RegresaISR returns to the pass that started the lookup, so paso_isr must be set before
        ' each jump to BuscaTarifa.
        If paso_isr = 1 Then GoTo IsrOrdinario
        If paso_isr = 2 Then GoTo IsrLiquidacion
SiguienteTarifa:
        ERH1 = ERH1 + 1
        GoTo BuscaTarifa

        'RECIBO FINIQUITO
Recibo:
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        LinH += LineaY
        ' BUENO POR shows TOTAL11 plus total_otras, the same amount ImporteLetra spells out below.
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(46) & "BUENO POR: " & VARIABLE_TEXTO21, My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(46) & "BUENO POR: " & VARIABLE_TEXTO21)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "R E C I B I de     " & Strings.Left(FechaF1, 40) & "la cantidad de", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, NOMBRE_EMPR & "R E C I B I de     " & Strings.Left(FechaF1, 40) & "la cantidad de")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        ' regreso_letra 2 makes ImporteLetra return to ImprimeLetraRecibo, which then continues
        ' with TextoRecibo.
        GoTo LetraRecibo

TextoRecibo:
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Por  concepto  de  finiquito de  salarios,  horas extras,  septimos  dias", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "Por  concepto  de  finiquito de  salarios,  horas extras,  septimos  dias")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "descansos obligatorios,  Vacaciones  proporcionales y  demas prestaciones", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "descansos obligatorios,  Vacaciones  proporcionales y  demas prestaciones")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "legales y contractuales devengadas hasta esta  fecha,  motivo por el cual", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "legales y contractuales devengadas hasta esta  fecha,  motivo por el cual")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "extiendo  este  recibo  finiquito,  dando  por  terminado  en  esta fecha", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "extiendo  este  recibo  finiquito,  dando  por  terminado  en  esta fecha")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "por  los  motivos  senalados  en  el  articulo  53  fraccion I  de la Ley", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "por  los  motivos  senalados  en  el  articulo  53  fraccion I  de la Ley")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Federal del Trabajo  y  por mi propia voluntad la relacion de trabajo sin", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "Federal del Trabajo  y  por mi propia voluntad la relacion de trabajo sin")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "reservarme accion alguna en contra de la Empresa o de sus Representantes.", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "reservarme accion alguna en contra de la Empresa o de sus Representantes.")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "FECHA DE INGRESO" & Space(30) & VARI8, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, NOMBRE_EMPR & "FECHA DE INGRESO" & Space(30) & VARI8)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "FECHA DE RENUNCIA" & Space(29) & TITULO1a, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "FECHA DE RENUNCIA" & Space(29) & TITULO1a)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "SALARIO DIARIO   " & Space(27) & Label14.Text, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "SALARIO INTEGRADO" & Space(27) & Label15.Text, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        If Val(Label25.Text) <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "SALARIO PROMEDIO     " & Space(27) & Label25.Text, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        End If
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        ' Unlike the renuncia, the recibo always prints the aguinaldo, vacations, septimo and
        ' prima lines, even at 0. The remaining concepts print only when non-zero.
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "PARTE PROPORCIONAL DEL Aguinaldo                        " & VARIABLE_TEXTO, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "PARTE PROPORCIONAL DEL Aguinaldo                        " & VARIABLE_TEXTO)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "PARTE PROPORCIONAL DE Vacaciones                        " & VARIABLE_TEXTO1, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "PARTE PROPORCIONAL DE Vacaciones                        " & VARIABLE_TEXTO1)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Septimo Dia DE Vacaciones                               " & VARIABLE_TEXTO3, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "Septimo Dia DE Vacaciones                               " & VARIABLE_TEXTO3)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "Prima Vacacional                                        " & VARIABLE_TEXTO2, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "Prima Vacacional                                        " & VARIABLE_TEXTO2)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        If compensacion <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "COMPENSACION                                            " & VARIABLE_TEXTO4, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "COMPENSACION                                            " & VARIABLE_TEXTO4)
        End If
        If indemnizacion_90 <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "INDEMIZACION 90 DIAS                                    " & VARIABLE_TEXTO5, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "INDEMIZACION 90 DIAS                                    " & VARIABLE_TEXTO5)
        End If
        If indemnizacion_20 <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "INDEMIZACION 20 DIAS X A¥O                              " & VARIABLE_TEXTO6, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "INDEMIZACION 20 DIAS X A¥O                              " & VARIABLE_TEXTO6)
        End If
        If prima_antiguedad <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "PRIMA DE ANTIGUEDAD 12 DIAS X A¥O                       " & VARIABLE_TEXTO7, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "PRIMA DE ANTIGUEDAD 12 DIAS X A¥O                       " & VARIABLE_TEXTO7)
        End If
        If descuento_prestamos <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "DESCUENTOS SOBRE PRESTAMOS                              " & VARIABLE_TEXTO8, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "DESCUENTOS SOBRE PRESTAMOS                              " & VARIABLE_TEXTO8)
        End If
        If pension <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Lavar3 & "                                     " & VARIABLE_TEXTO9, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & Lavar3 & "                                     " & VARIABLE_TEXTO9)
        End If
        If fondo_ahorro <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Lavar4 & "                                     " & VARIABLE_TEXTO10, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & Lavar4 & "                                     " & VARIABLE_TEXTO10)
        End If
        If descuento_infonavit <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "DESCUENTO Credito INFONAVIT                             " & VARIABLE_TEXTO11, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "DESCUENTO Credito INFONAVIT                             " & VARIABLE_TEXTO11)
        End If
        If isr <> 0 Then
            LinH += LineaY
            e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "ISR                                                     " & VARIABLE_TEXTO12, My_Font, Brushes.Black, C3, LinH)
            PrintLine(7, NOMBRE_EMPR & "ISR                                                     " & VARIABLE_TEXTO12)
        End If
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(56) & "-------------", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(56) & "-------------")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(35) & "      T O T A L    = " & VARIABLE_TEXTO13, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(35) & "      T O T A L    = " & VARIABLE_TEXTO13)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & Space(56) & "=============", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & Space(56) & "=============")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & TextT, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, NOMBRE_EMPR & TextT)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "___________" & New String("_"c, 35), My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "___________" & New String("_"c, 35))
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "RECIBI   : " & nombre_empleado, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "RECIBI   : " & nombre_empleado)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "R.F.C.   = " & rfc_empleado, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "R.F.C.   = " & rfc_empleado)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "IMSS     = " & imss_empleado, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & "IMSS     = " & imss_empleado)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & Space(33) & " T E S T I G O S", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, Space(33) & " T E S T I G O S")
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & " ", My_Font, Brushes.Black, C3, LinH)
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & "______________________________            ______________________________", My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, NOMBRE_EMPR & "______________________________            ______________________________")
        GoTo ImprimeRenunciaSi

LetraRecibo:
        regreso_letra = 2
        GoTo ImporteLetra

ImprimeLetraRecibo:
        LinH += LineaY
        e1.Graphics.DrawString(vnc2 & NOMBRE_EMPR & importe_letra, My_Font, Brushes.Black, C3, LinH)
        PrintLine(7, NOMBRE_EMPR & importe_letra)
        GoTo TextoRecibo

NoExiste:
        ' Reached when BuscaTrabajador gives up without a match. The cursor returns to the key
        ' box, Text2.
        MsgBox("Esta Clave del Trabajador no existe")
        FileClose()
        Text2.Focus()
        GoTo Fin

YaCapturada:
        ' Reached when NOM already holds a record with this key, both dates equal to the Baja date
        ' and the same type character.
        MsgBox("Esta Fecha de la Nomina ya se Capturo")
        FileClose()
        GoTo Fin

        'VERIFICA SI LA FECHA YA SE CAPTURO EN LA NOMINA
BuscaCaptura:
        ' BuscaCaptura uses the same halving search on NOM. Its key is the employee key plus
        ' characters 6 to 11 reordered from ddmmyy to yymmdd, so the history must be sorted by
        ' that string. An empty history goes straight to RevisaCaptura with no capture found.
        POS = LOF(8) / 600
        POSREAL = LOF(8) / 600
        POSENT = Int(POSREAL)
        POSFRAC = POSREAL - POSENT + 1
        SALTOPOS = POS
        SALTOREAL = POSREAL
        If LOF(8) / 600 = 0 Then GoTo RevisaCaptura
        Do
            If POS < 1 Then POS = 1
            If POS > LOF(8) / 600 Then POS = LOF(8) / 600
            FileGet(8, CAJASD3, POS, True)
            ' With no exact key-and-date match, bandera_capturada stays 0 and the employee search
            ' goes ahead.
            If SALTOREAL < 0.01 Then GoTo RevisaCaptura
            CAJASD1 = CAJASD3
            SALTOPOS = SALTOPOS / 2
            SALTOREAL = SALTOREAL / 2
            FechaActual = Mid(CAJASD1, 6, 6)
            FechaActual = Strings.Right(FechaActual, 2) & Mid(FechaActual, 3, 2) & Strings.Left(FechaActual, 2)
            Archivo2 = Mid(CAJASD1, 1, 4) & FechaActual
            If Archivo2 > cajad Then
                POS = POS - SALTOPOS
                POSREAL = POSREAL - SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            ElseIf Archivo2 < cajad Then
                POS = POS + SALTOPOS
                POSREAL = POSREAL + SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            Else
                Exit Do
            End If
        Loop
        ' After a hit the scan backs up five records and walks forward, because several records
        ' can share the key and first date. It stops with no capture once key, first date and
        ' second date (characters 12 to 17, also reordered) exceed the target. It flags a capture
        ' only when those three and the type at position 500 all match.
        POS = POS - 5
        If POS <= 0 Then POS = 1
        Do
            If POS > LOF(8) / 600 Then
                bandera_capturada = 0
                GoTo RevisaCaptura
            End If
            FileGet(8, CAJASD3, POS, True)
            CAJASD1 = CAJASD3
            FechaActual = Mid(CAJASD1, 6, 6)
            FechaActual = Strings.Right(FechaActual, 2) & Mid(FechaActual, 3, 2) & Strings.Left(FechaActual, 2)
            Archivo2 = Mid(CAJASD1, 1, 4) & FechaActual
            tipo_registro = Mid(CAJASD1, 500, 1)
            fecha_registro = Mid(CAJASD1, 12, 6)
            fecha_registro = Strings.Right(fecha_registro, 2) & Mid(fecha_registro, 3, 2) & Strings.Left(fecha_registro, 2)
            If (Archivo2 & fecha_registro) > (cajad & BloqueNueve) Then
                bandera_capturada = 0
                GoTo RevisaCaptura
            End If
            If (Archivo2 & fecha_registro & tipo_registro) = (cajad & BloqueNueve & infonavit) Then
                bandera_capturada = 1
                GoTo RevisaCaptura
            End If
            POS = POS + 1
        Loop

        'ACUMULA AGUINALDO Y PRIMA PAGADOS EN EL AÑO
BuscaMovimientos:
        ' BuscaMovimientos binary-searches NOM for the employee key alone, with Fx and POSREAL2 in
        ' place of POS and POSREAL. If no record has the key, the step falls below 0.01 and
        ' nothing is accumulated.
        Fx = LOF(8) / 600
        POSREAL2 = LOF(8) / 600
        POSENT = Int(POSREAL2)
        POSFRAC = POSREAL2 - POSENT + 1
        SALTOPOS = Fx
        SALTOREAL = POSREAL2
        If LOF(8) / 600 <> 0 Then
            Do
                If Fx < 1 Then Fx = 1
                If Fx > LOF(8) / 600 Then Fx = LOF(8) / 600
                FileGet(8, CAJASD2, Fx, True)
                If SALTOREAL < 0.01 Then GoTo FinMovimientos
                SALTOPOS = SALTOPOS / 2
                SALTOREAL = SALTOREAL / 2
                clave_leida = Mid(CAJASD2, 1, 4)
                If clave_leida = clave_trabajador Then Exit Do
                If clave_leida > clave_trabajador Then
                    Fx = Fx - SALTOPOS
                    POSREAL2 = POSREAL2 - SALTOREAL
                    Fx = Int(POSREAL2)
                    POSENT = Int(POSREAL2)
                    POSFRAC = POSREAL2 - POSENT + 1
                ElseIf clave_leida < clave_trabajador Then
                    Fx = Fx + SALTOPOS
                    POSREAL2 = POSREAL2 + SALTOREAL
                    Fx = Int(POSREAL2)
                    POSENT = Int(POSREAL2)
                    POSFRAC = POSREAL2 - POSENT + 1
                Else
                    Exit Do
                End If
            Loop
            ' From the hit, Fx walks back to the first record with a smaller key, or to record 1,
            ' so the forward scan covers every record of this employee. In that scan records with
            ' a smaller key are skipped and a larger key ends it.
            Do
                If Fx <= 0 Then
                    Fx = 1
                    Exit Do
                End If
                If Fx > LOF(8) / 600 Then GoTo FinMovimientos
                FileGet(8, CAJASD2, Fx, True)
                GENERAL_EMPRESA1 = CAJASD2
                clave_leida = Mid(GENERAL_EMPRESA1, 1, 4)
                If clave_leida < clave_trabajador Then Exit Do
                Fx = Fx - 1
            Loop
            Do
                If Fx > LOF(8) / 600 Then Exit Do
                FileGet(8, CAJASD2, Fx, True)
                GENERAL_EMPRESA1 = CAJASD2
                clave_leida = Mid(GENERAL_EMPRESA1, 1, 4)
                If clave_leida > clave_trabajador Then Exit Do
                If clave_leida <> clave_trabajador Then GoTo SiguienteMovimiento
                ' The movement date (characters 12 to 17) and both range limits become yyyymmdd
                ' with the 25 pivot, so string comparison follows date order. 150324 becomes
                ' 20240315, and limits 010124 and 150324 cover 1 January to 15 March 2024.
                Var60 = Mid(GENERAL_EMPRESA1, 12, 6)
                Var21 = Mid(Var60, 5, 2) & Mid(Var60, 3, 2) & Mid(Var60, 1, 2)
                If Mid(Var21, 1, 2) >= "00" And Mid(Var21, 1, 2) <= "25" Then
                    FECHI = "20"
                Else
                    FECHI = "19"
                End If
                Var21 = FECHI & Var21
                fecha_desde_l = Mid(fecha_desde, 5, 2) & Mid(fecha_desde, 3, 2) & Mid(fecha_desde, 1, 2)
                If Mid(fecha_desde_l, 1, 2) >= "00" And Mid(fecha_desde_l, 1, 2) <= "25" Then
                    Ano_02 = "20"
                Else
                    Ano_02 = "19"
                End If
                fecha_desde_l = Ano_02 & fecha_desde_l
                fecha_hasta_l = Mid(fecha_hasta, 5, 2) & Mid(fecha_hasta, 3, 2) & Mid(fecha_hasta, 1, 2)
                If Mid(fecha_hasta_l, 1, 2) >= "00" And Mid(fecha_hasta_l, 1, 2) <= "25" Then
                    Ano_03 = "20"
                Else
                    Ano_03 = "19"
                End If
                fecha_hasta_l = Ano_03 & fecha_hasta_l
                If Not (Var21 >= fecha_desde_l And Var21 <= fecha_hasta_l) Then GoTo SiguienteMovimiento
                ' Amounts inside the range add to the prima already paid (characters 96 to 106)
                ' and the aguinaldo already paid (60 to 70). Both are scaled to hundredths to
                ' match the exemption limits. An aguinaldo in a record of type 8 also sets
                ' aguinaldo_tipo8, which cancels this settlement's aguinaldo in CalculaExentos.
                If Val(Mid(GENERAL_EMPRESA1, 96, 11)) > 0 Then prima_pagada = prima_pagada + Val(Mid(GENERAL_EMPRESA1, 96, 11)) * 100
                If Val(Mid(GENERAL_EMPRESA1, 60, 11)) > 0 Then aguinaldo_pagado = aguinaldo_pagado + Val(Mid(GENERAL_EMPRESA1, 60, 11)) * 100
                If Val(Mid(GENERAL_EMPRESA1, 60, 11)) > 0 And Mid(GENERAL_EMPRESA1, 500, 1) = "8" Then aguinaldo_tipo8 = 1
SiguienteMovimiento:
                Fx = Fx + 1
            Loop
        End If
FinMovimientos:
        ' Whether or not any records were found, the calculation resumes at CalculaExentos.
        GoTo CalculaExentos

NominaEnProceso:
        ' MOVNOM still holds data, so the routine stops here and closes every file.
        MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
        FileClose()
Fin:
        FileClose()
        ' My_Font is created on every call, and each labelled exit passes through Fin, where it is
        ' released.
        If My_Font IsNot Nothing Then My_Font.Dispose()
    End Sub

End Class
