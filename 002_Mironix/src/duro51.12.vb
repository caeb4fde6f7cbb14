' Prints payroll receipts, three to a page, from fixed-length random-access record files whose
' names end in a suffix read from MCIA.TXT. imprimir3 handles one page. It reads layout settings
' and caption records from small text files. It then walks the NOMAS records from the form-level
' counter RC1 and keeps those matching the chosen department and payroll, or the employee key
' picked in List1. For each kept record it finds the master record in MSTNOM and draws a header, a
' two-column list of perceptions and deductions, and a footer with the net amount. Control moves
' through labels and GoTo, and RC1 is the only position carried from one page to the next.
Option Strict Off
Option Explicit On
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every local here, including contador_print1, Cont_Inter, REGISTRO and RECIBOS_PAGINA, starts
    ''' at zero on each call. Per-page counts therefore reset with every page, while RC1, a field,
    ''' keeps the record position.
    ''' </summary>
    Private Sub imprimir3(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim indice123 As Double
        Dim VIA, CAMPO3 As String
        Dim RUTA1 As String
        Dim LETRA6, anchox1, altox1, variablex2, resolucionxx As Double
        Dim posicionX2 As Single
        Dim Tamano1, NEGRITAS2 As Double
        Dim NEGRITAS As Single
        Dim Clv_Departamento2, CLV_NOMINA As String
        Dim altox2, anchox2 As Single
        Dim Lineas2, Lineas3 As Double
        Dim MARGEN1, MARGENX As Single
        Dim RENGLON, ALTO_LINEA, ALTO_LINEA1 As Single
        Dim fuente, fuente1 As Font
        Dim txt1 As String
        Dim LEYENDA1, LEYENDA2, LEYENDA3, LEYENDA4, LEYENDA5, LEYENDA6 As String
        Dim MONEDA, INT45 As String
        Dim SDO_FAL As Double
        Dim ptrcli As Object
        Dim cuatro1, cuatro2, cuatro3, cuatro4, cuatro5, cuatro6 As String
        Dim TOT_TIT1, TOT_TIT2, TOT_TIT3, TOT_TIT4, TOT_TIT5, TOT_TIT6, TOT_TIT7 As String
        Dim FEDIA As String
        Dim NOM_CIA_MSTRCIA, CVE As String
        Dim x6 As Double
        Dim NOMBRE2, R_F_C, REGIMEN3, REGIMEN4, NOM_PATRONAL_MSTRCIA, NOM_PATRON2_MSTRCIA, DOMICILIO3 As String
        Dim MSTNOM As String
        Dim indice1, NUMERO_DEL_SALTO, NUM_LINEAS_DEL_RECIBO_1 As Double
        Dim ESP3 As String
        Dim puntero1, indice3 As Double
        Dim rayita2, impres2, MDH As Double
        Dim RAYAS As String
        Dim RECIBOS_PAGINA, IMPORTE21 As Double
        Dim ENERO1, ENERO As String
        Dim CVE2, impres4, contador_print1, Cont_Inter, REGISTRO As Double
        Dim PATRON2, PATRON1, CLV_RETIRO, NUM_AS, IMSS, NUMERO_BANCO As String
        Dim LINEA_7_COLUMNAS_1_A_7, LINEA_8_COLUMNAS_1_A_7, LINEA_9_COLUMNAS_1_A_7 As String
        Dim CHEQUE_NUM, CHEQUE_NUMERO As String
        Dim LINEA_10_COLUMNAS_1_A_7, LINEA_15_COLUMNAS_2_A_7, LINEA_11_COLUMNAS_1_A_7, LINEA_12_COLUMNAS_1_A_7, LINEA_12_COLUMNAS_2_A_7 As String
        Dim ISR_A_FAVOR, ISR_AJUSTADO, SUBSIDIO_ERROR, ISR_A_PAGAR, AJUSTE_SUBSIDIO, AJUSTE_SUB_PAGADO As String
        Dim LINEA_14_COLUMNAS_1_A_7, LINEA_13_COLUMNAS_1_A_7, LINEA_15_COLUMNAS_1_A_7, LINEA_16_COLUMNAS_1_A_7 As String
        Dim LINEA_17_COLUMNAS_1_A_7, LINEA_18_COLUMNAS_1_A_7, LINEA_19_COLUMNAS_1_A_7, LINEAS_DE_DEDUCCIONES As String
        Dim LINEA_21_COLUMNAS_1_A_7, LINEA_22_COLUMNAS_1_A_7, LINEA_23_COLUMNAS_1_A_7, LINEA_24_COLUMNAS_1_A_7 As String
        Dim LINEA_25_COLUMNAS_1_A_7, LINEA_26_COLUMNAS_1_A_7, LINEA_11_COLUMNAS_3_A_7, LINEA_18_COLUMNAS_3_A_6 As String
        Dim LINEA_12_COLUMNAS_6_A_10_MARCO_2 As String
        Dim LINEA_26_COLUMNAS_2_A_2_Y_3_A_5, LINEA_22_COLUMNAS_2_A_2_Y_3_A_5, LINEA_21_COLUMNAS_2_A_2_Y_3_A_5 As String
        Dim LINEA_21_COLUMNAS_3_A_6, LINEA_24_COLUMNAS_2_A_2_Y_3_A_5, LINEA_27_COLUMNAS_2_A_2_Y_3_A_5, LINEA_29_COLUMNAS_2_A_2_Y_3_A_5 As String
        Dim LINEA_24_COLUMNAS_6_A_10_MARCO_2, LINEA_11_COLUMNAS_5_A_7, MARCO_2_COL_II_1_A_4 As String
        Dim LINEA_19_, LINEA_20_, REGULAR2 As String
        Dim SUELDO_REGULAR, XSUELDO, indice, DECI As Double
        Dim XCADENA As String
        Dim AuxENERO1, AuxENERO, INDEMNIZACION3, INDE20DIAS, PRIMA_DE_ANTIGUEDAAD As String
        Dim IMSS_R_C_V, Neto_calculado1 As Double
        Dim CVE_ANTERIOR As String
        Dim ENTIDAD, FecharAlMes, CLAVE_EMP, SDO_MENSUAL1, SDO_MENSUAL2, FECHA_DE_INGRESO, NOMBRE_LARG As String
        Dim err2 As Double
        Dim hora1000, HORAS1, DecimasEHoras As Double
        Dim NOM_ENTERO_MSTRCOMP, NOM_DECI_MSTRCOMP, SUELDO_VARIABLE As String
        Dim LINEA_23_COLUMNAS_2_A_2, VACACIONES1, LINEA2, DECIMAL1 As String
        Dim Fondo_de_ahorro1, Fondo_de_ahorro As String
        Dim LINEA_PER, LINEA_DED As String
        Dim LIMI, indice4 As Double
        Dim TOTAL_DE_PERCEPCIONES, AUXILIAR12 As Double
        Dim NOMBRE_TOTAL_MSTRCOMP, NOMBRE_TOTAL_MSTRCOMP2, TOTAL_MSTRCOMP_LINEA_23 As String

        With List1
            indice123 = .SelectedIndex
            ' SelectedIndex is -1 when nothing is selected. Otherwise the last four characters of
            ' the chosen item become the employee key, which is compared with the first four
            ' characters of each NOMAS record.
            If .SelectedIndex > -1 Then indice123 = .SelectedIndex : VIA = Microsoft.VisualBasic.Right(List1.Items.Item(indice123), 4)
        End With
        If indice123 < 0 Then VIA = ""
        CAMPO3 = VIA

        ' LETRAS.TXT holds the font family name. La400.Text is put in front of most file names as
        ' their folder.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input) : Input(1, RUTA1) : FileClose(1)

        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, LETRA6)
        Input(1, anchox1)
        Input(1, altox1)
        Input(1, variablex2)
        Input(1, resolucionxx)
        Input(1, posicionX2)
        Input(1, Tamano1)
        Input(1, NEGRITAS2)
        FileClose(1)

        ' FileGet with StringIsFixedLength True reads as many characters as the string already
        ' holds, so each buffer is pre-sized to the record length of the file it reads: 325 for
        ' CIA, 600 for NOMAS and MSTNOM, 140 for the title records and 65 for LEYENDA.
        Dim CAMPO As New String(" "c, 325)
        Dim CAMPO2 As New String(" "c, 600)
        Dim CAMPO1 As New String(" "c, 600)
        Dim CAMPO4 As New String(" "c, 600)
        Dim CAMPO5 As New String(" "c, 150)
        Dim cuat As New String(" "c, 140)
        Dim TOT_TIT As New String(" "c, 140)
        Dim cuad2 As New String(" "c, 65)
        Dim cuad3 As New String(" "c, 65)
        Dim cuad6 As New String(" "c, 65)
        Dim cuad3_y_5 As New String(" "c, 65)
        Dim cuad3_y_5_neg As New String(" "c, 65)
        Dim DEDUC04DESCUEN As New String(" "c, 65)

        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input) : Input(1, Clv_Departamento2) : FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input) : Input(1, CLV_NOMINA) : FileClose(1)
        ' The payroll key is padded with spaces and cut to two characters, so "A" becomes "A ".
        ' This lets it be compared with the two-character field at 489.
        CLV_NOMINA = Microsoft.VisualBasic.Left(CLV_NOMINA & "  ", 2)

        ' LINEAS4.TXT gives, in order: the size of fuente1, the size of fuente, the row number
        ' each receipt body is padded up to, and the number of blank rows between receipts on one
        ' page.
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        Input(1, altox2)
        Input(1, anchox2)
        Input(1, Lineas3)
        Input(1, Lineas2)
        FileClose(1)
        FileClose(1)
        ' The bold flag is the eleventh value of LINEAS.TXT, as in the other receipt layouts.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input) : For indice4 = 1 To 11 : Input(1, NEGRITAS) : Next indice4 : FileClose(1)

        MARGEN1 = e.MarginBounds.Left
        If NEGRITAS = 0 Then
            fuente = New Font(RUTA1, anchox2, FontStyle.Regular)
            fuente1 = New Font(RUTA1, altox2, FontStyle.Regular)
        Else
            fuente = New Font(RUTA1, anchox2, FontStyle.Bold)
            fuente1 = New Font(RUTA1, altox2, FontStyle.Bold)
        End If
        ' Each row is drawn by first adding a height and then drawing, so RENGLON holds the top of
        ' the last row drawn. It starts 30 units above one line height, regardless of the top
        ' margin. MARGENX puts text 100 units left of the left margin.
        RENGLON = fuente.GetHeight(e.Graphics) - 30
        ALTO_LINEA = fuente.GetHeight(e.Graphics)
        ALTO_LINEA1 = fuente1.GetHeight(e.Graphics)
        MARGENX = e.MarginBounds.Left - 100

        FileOpen(1, La400.Text & "LEYENDA.TXT", OpenMode.Random, , , 65) : FileGet(1, cuad2, 1, True) : LEYENDA1 = cuad2 : FileGet(1, cuad3, 2, True) : LEYENDA2 = cuad3 : FileGet(1, cuad6, 3, True) : LEYENDA3 = cuad6 : FileGet(1, cuad3_y_5, 4, True) : LEYENDA4 = cuad3_y_5 : FileGet(1, cuad3_y_5_neg, 5, True) : LEYENDA5 = cuad3_y_5_neg : FileGet(1, DEDUC04DESCUEN, 6, True) : LEYENDA6 = DEDUC04DESCUEN : FileClose()

        ' MONEDA is a suffix added to the data file names below, so each value of it selects its
        ' own set of files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, MONEDA) : FileClose(1)
        ' If INT45 is anything other than "S", one amount is zeroed. The two FALTAS values choose
        ' the caption of two deduction lines.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input) : Input(1, INT45) : FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input) : Input(1, SDO_FAL) : FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input) : Input(1, ptrcli) : FileClose(1)

        ' The perception title record holds six 19-character captions placed every 20 characters;
        ' the second, for example, starts at 21. They label the perception lines that have no
        ' fixed caption.
        FileOpen(1, La400.Text & "PERCEB" & MONEDA & ".TXT", OpenMode.Random, , , 140) : FileGet(1, cuat, 1, True) : FileClose()

        cuatro1 = Mid(cuat, 1, 19)
        cuatro2 = Mid(cuat, 21, 19)
        cuatro3 = Mid(cuat, 41, 19)
        cuatro4 = Mid(cuat, 61, 19)
        cuatro5 = Mid(cuat, 81, 19)
        cuatro6 = Mid(cuat, 101, 19)

        FileClose(1)

        ' The deduction title record has seven captions laid out the same way, with the seventh at
        ' 121.
        FileOpen(1, La400.Text & "DEDUCB" & MONEDA & ".TXT", OpenMode.Random, , , 140) : FileGet(1, TOT_TIT, 1, True) : FileClose()
        TOT_TIT1 = Mid(TOT_TIT, 1, 19)
        TOT_TIT2 = Mid(TOT_TIT, 21, 19)
        TOT_TIT3 = Mid(TOT_TIT, 41, 19)
        TOT_TIT4 = Mid(TOT_TIT, 61, 19)
        TOT_TIT5 = Mid(TOT_TIT, 81, 19)
        TOT_TIT6 = Mid(TOT_TIT, 101, 19)
        TOT_TIT7 = Mid(TOT_TIT, 121, 19)
        FileClose(1)
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input) : Input(1, FEDIA) : FileClose(1)

        ' When an employee is chosen, the department filter is cleared so that only the key
        ' decides. Otherwise the department is zero-padded to two digits, so "5" becomes "05". A
        ' result of "00" lets every record pass.
        If CAMPO3 = "" Then
            Clv_Departamento2 = Microsoft.VisualBasic.Right("00" & Clv_Departamento2, 2)
        Else
            Clv_Departamento2 = ""
        End If

        ' Perception lines go into LINEA_8 and deduction lines into LINEA_9, from index 1. Each
        ' line is a 19-character caption followed by an 11-character amount.
        Dim LINEA_8(50) As String
        Dim LINEA_9(100) As String

        ' The company record is 325 bytes. Its first 255 characters hold the name, RFC and
        ' registration fields at fixed offsets, and DOMICILIO3 is cut from the full record.
        FileOpen(1, La400.Text & "CIA" & MONEDA & ".TXT", OpenMode.Random, , , 325) : FileGet(1, CAMPO, 1, True) : NOM_CIA_MSTRCIA = Microsoft.VisualBasic.Left(CAMPO, 255) : FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & MONEDA & ".TXT", OpenMode.Input) : Input(1, CVE) : FileClose(1)
        x6 = 0
        NOMBRE2 = Mid(NOM_CIA_MSTRCIA, 1, 45)
        R_F_C = Mid(NOM_CIA_MSTRCIA, 58, 13)
        REGIMEN3 = Mid(NOM_CIA_MSTRCIA, 86, 15)
        REGIMEN4 = Mid(NOM_CIA_MSTRCIA, 114, 15)

        FileClose(1)
        ' The first 11 characters of the field at 86 are printed after "IMSS =" in the footer.
        NOM_PATRONAL_MSTRCIA = Microsoft.VisualBasic.Left(REGIMEN3, 11)

        NOM_PATRON2_MSTRCIA = Mid(NOM_CIA_MSTRCIA, 86, 14)

        DOMICILIO3 = Mid(CAMPO, 307, 18)
        ' The first page starts the text copy anew and later pages add to it.
        If RC1 = 0 Then FileOpen(7, La400.Text & "RECIBO" & MONEDA & ".TXT", OpenMode.Output) Else FileOpen(7, La400.Text & "RECIBO" & MONEDA & ".TXT", OpenMode.Append)

        MSTNOM = "MSTNOM" & MONEDA & ".TXT"
        FileOpen(2, La400.Text & MSTNOM, OpenMode.Random, , , 600)
        indice1 = 1
        NUMERO_DEL_SALTO = 1
        NUM_LINEAS_DEL_RECIBO_1 = 1
        ESP3 = Space(3)

        ' The NOM file name uses the last two characters of the key read from FEDIA. A key ending
        ' in 07, for example, opens NOM07 plus the suffix.
        FileOpen(6, La400.Text & "NOM" & Microsoft.VisualBasic.Right(CVE, 2) & MONEDA & ".TXT", OpenMode.Random, , , 600)
        puntero1 = 1
        indice3 = 1
        FileOpen(1, La400.Text & "NOMAS" & MONEDA & ".TXT", OpenMode.Random, , , 600)
        ' RC1 is advanced before the first read. A run that starts with RC1 at 0 therefore begins
        ' at record 1, and a page that follows a full one starts just after the receipt printed
        ' last.
        RC1 += 1
        rayita2 = 0
        impres2 = 1
        MDH = 1
        ProgressBar1.Minimum = 0
        ' Records are 600 bytes, so LOF(1) / 600 is the number of NOMAS records. The same figure
        ' is the end test in IMPRE1 and ANOTACIONES_2012.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        RAYAS = "####,###.##"

        FileOpen(3, La400.Text & "MSTDEP" & MONEDA & ".TXT", OpenMode.Random, , , 150)
        ' The page loop reads and filters in IMPRE1, takes fields in IMPRE3 and looks up the
        ' master record in IMPRE9. It draws the header in IMPRE and IMPRE13, then the body and
        ' footer in IMPRE18, and moves on through IMPRE8 and IMPRE12. It leaves at
        ' ANOTACIONES_2012 after three receipts, or at LINEAS_IMPRESAS when the records run out.
        GoTo IMPRE1

IMPRE:
        ' Dates are stored as six digits with no separators; "123456", for example, is shown as
        ' "12/34/56".
        ENERO1 = Microsoft.VisualBasic.Left(ENERO1, 2) & "/" & Mid(ENERO1, 3, 2) & "/" & Microsoft.VisualBasic.Right(ENERO1, 2)
        ENERO = Microsoft.VisualBasic.Left(ENERO, 2) & "/" & Mid(ENERO, 3, 2) & "/" & Microsoft.VisualBasic.Right(ENERO, 2)
        ' Before the second and third receipt on a page, Lineas2 blank rows separate it from the
        ' one above. RECIBOS_PAGINA is 0 for the first receipt, so that one gets no gap.
        If RECIBOS_PAGINA <> 0 Then
            For IMPORTE21 = 1 To Lineas2
                RENGLON += ALTO_LINEA
                e.Graphics.DrawString(txt1 & " ", fuente, Brushes.Black, MARGENX, RENGLON)
            Next IMPORTE21
        End If
        ' This row is drawn at the current position before any advance and uses fuente1. Its
        ' height sets the space before the period line.
        e.Graphics.DrawString(txt1 & " ", fuente1, Brushes.Black, MARGENX, RENGLON)
        RENGLON += ALTO_LINEA1
        e.Graphics.DrawString(txt1 & " ", fuente, Brushes.Black, MARGENX, RENGLON)
        RENGLON += ALTO_LINEA
        ' The period line shows the start and end dates followed by the four-character employee
        ' key.
        e.Graphics.DrawString(txt1 & Space(30) & " DEL " & ENERO1 & " AL " & ENERO & Space(25) & CLV_RETIRO, fuente, Brushes.Black, MARGENX, RENGLON)
        GoTo IMPRE13

IMPRE1:
        ' Once past the last record, impres4 = 1 sends control through IMPRE10 to LINEAS_IMPRESAS.
        If RC1 > LOF(1) / 600 Then impres4 = 1 : GoTo IMPRE10
        FileGet(1, CAMPO1, RC1, True)
        CVE2 = 1
        ' The department test needs both the department at 191 and the payroll key at 489 to
        ' match; a mismatch jumps to IMPRE12, which skips the record. The key test applies only
        ' when an employee is chosen. When both filters are off, the record falls through to
        ' IMPRE11.
        If Clv_Departamento2 = "" Or Clv_Departamento2 = "00" Then
        Else
            If Mid(CAMPO1, 191, 2) = Clv_Departamento2 And Mid(CAMPO1, 489, 2) = CLV_NOMINA Then GoTo IMPRE11 Else GoTo IMPRE12
        End If
        If CAMPO3 = "" Then
        Else
            If Microsoft.VisualBasic.Left(CAMPO1, 4) = CAMPO3 Then GoTo IMPRE11 Else GoTo IMPRE12
        End If

IMPRE11:
        ' contador_print1 stays 0 until the first receipt on the page is finished. Later receipts
        ' go through IMPRE10 with Cont_Inter = 1 and impres4 = 2, which leads back to IMPRE3.
        If contador_print1 = 0 Then
        Else
            Cont_Inter = 1
            impres4 = 2
            GoTo IMPRE10
        End If
IMPRE3:
        ' REGISTRO records that at least one record passed the filter on this page;
        ' LINEAS_IMPRESAS reads it.
        REGISTRO = 1
        ' Fields are cut from the 600-byte NOMAS record at fixed 1-based offsets. Most amounts are
        ' 11 characters long; the 8-character ones get ESP3 in front so that every amount is 11
        ' wide and lines up in its column.
        PATRON2 = Mid(CAMPO1, 197, 8)
        PATRON1 = Mid(CAMPO1, 205, 8)

        CLV_RETIRO = Mid(CAMPO1, 1, 4)
        NUM_AS = Mid(CAMPO1, 18, 8)
        IMSS = Mid(CAMPO1, 26, 8)
        NUMERO_BANCO = Mid(CAMPO1, 481, 8)
        LINEA_7_COLUMNAS_1_A_7 = Mid(CAMPO1, 36, 11)

        LINEA_8_COLUMNAS_1_A_7 = Mid(CAMPO1, 48, 11)
        LINEA_9_COLUMNAS_1_A_7 = Mid(CAMPO1, 60, 11)

        CHEQUE_NUM = Mid(CAMPO1, 489, 2) : CHEQUE_NUMERO = ESP3 + Mid(CAMPO1, 491, 8)
        LINEA_10_COLUMNAS_1_A_7 = Mid(CAMPO1, 72, 11)
        LINEA_15_COLUMNAS_2_A_7 = Mid(CAMPO1, 156, 11)
        LINEA_11_COLUMNAS_1_A_7 = Mid(CAMPO1, 108, 11)
        LINEA_12_COLUMNAS_1_A_7 = Mid(CAMPO1, 84, 11)
        LINEA_12_COLUMNAS_2_A_7 = Mid(CAMPO1, 96, 11)
        ISR_A_FAVOR = ESP3 + Mid(CAMPO1, 501, 8)
        ISR_AJUSTADO = ESP3 + Mid(CAMPO1, 509, 8)
        SUBSIDIO_ERROR = ESP3 + Mid(CAMPO1, 517, 8)
        ISR_A_PAGAR = ESP3 + Mid(CAMPO1, 525, 8)
        AJUSTE_SUBSIDIO = ESP3 + Mid(CAMPO1, 533, 8)
        AJUSTE_SUB_PAGADO = ESP3 + Mid(CAMPO1, 541, 8)
        LINEA_14_COLUMNAS_1_A_7 = Mid(CAMPO1, 222, 11)
        LINEA_13_COLUMNAS_1_A_7 = Mid(CAMPO1, 234, 11)

        LINEA_15_COLUMNAS_1_A_7 = Mid(CAMPO1, 246, 11)
        LINEA_16_COLUMNAS_1_A_7 = Mid(CAMPO1, 438, 11)
        LINEA_17_COLUMNAS_1_A_7 = Mid(CAMPO1, 258, 11)
        LINEA_18_COLUMNAS_1_A_7 = Mid(CAMPO1, 270, 11)
        LINEA_19_COLUMNAS_1_A_7 = ESP3 + Mid(CAMPO1, 281, 8)

        LINEAS_DE_DEDUCCIONES = ESP3 + "     .00"
        LINEA_21_COLUMNAS_1_A_7 = Mid(CAMPO1, 180, 11)

        LINEA_22_COLUMNAS_1_A_7 = ESP3 + Mid(CAMPO1, 289, 8)
        LINEA_23_COLUMNAS_1_A_7 = ESP3 + Mid(CAMPO1, 345, 8)
        LINEA_24_COLUMNAS_1_A_7 = ESP3 + Mid(CAMPO1, 353, 8)
        LINEA_25_COLUMNAS_1_A_7 = ESP3 + Mid(CAMPO1, 361, 8)
        LINEA_26_COLUMNAS_1_A_7 = ESP3 + Mid(CAMPO1, 449, 8)

        LINEA_11_COLUMNAS_3_A_7 = Mid(CAMPO1, 84, 11)

        LINEA_18_COLUMNAS_3_A_6 = Mid(CAMPO1, 270, 11)
        ' Unless INT45 is "S", the amount at 84 is replaced by zero text, so it is left out of
        ' both the cuatro5 perception line and the totals.
        If INT45 <> "S" Then
            LINEA_12_COLUMNAS_1_A_7 = "       0.00"
            LINEA_11_COLUMNAS_3_A_7 = "       0.00"
            LINEA_12_COLUMNAS_6_A_10_MARCO_2 = Mid(CAMPO1, 84, 11)
        End If

        LINEA_26_COLUMNAS_2_A_2_Y_3_A_5 = ESP3 + Mid(CAMPO1, 417, 8)
        LINEA_22_COLUMNAS_2_A_2_Y_3_A_5 = ESP3 + Mid(CAMPO1, 337, 8)
        LINEA_21_COLUMNAS_2_A_2_Y_3_A_5 = Mid(CAMPO1, 120, 11)

        LINEA_21_COLUMNAS_3_A_6 = Mid(CAMPO1, 144, 11)
        LINEA_24_COLUMNAS_2_A_2_Y_3_A_5 = ESP3 + Mid(CAMPO1, 409, 8)
        LINEA_27_COLUMNAS_2_A_2_Y_3_A_5 = ESP3 + Mid(CAMPO1, 457, 8)
        LINEA_29_COLUMNAS_2_A_2_Y_3_A_5 = ESP3 + Mid(CAMPO1, 465, 8)

        ' This 12-character field is a possible leading minus followed by an 11-character amount.
        ' Its sign decides further down whether it appears as subsidy or as ISR.
        LINEA_24_COLUMNAS_6_A_10_MARCO_2 = Mid(CAMPO1, 131, 12)
        LINEA_11_COLUMNAS_5_A_7 = Mid(CAMPO1, 168, 11)
        MARCO_2_COL_II_1_A_4 = Mid(CAMPO1, 191, 2)

        LINEA_19_ = Mid(CAMPO1, 297, 8)
        LINEA_20_ = Mid(CAMPO1, 305, 8)

        REGULAR2 = Mid(CAMPO1, 213, 8)
        ' The per-unit amount is the field at 48 divided by the field at 213, for example 900 / 30
        ' = 30. It is 0 unless both are positive, which also prevents division by zero.
        If Val(LINEA_8_COLUMNAS_1_A_7) > 0 And Val(REGULAR2) > 0 Then SUELDO_REGULAR = Val(LINEA_8_COLUMNAS_1_A_7) / Val(REGULAR2) Else SUELDO_REGULAR = 0

        XSUELDO = Val(NUM_AS) + SUELDO_REGULAR
        indice = 8
        ' NUM_AS becomes its own value plus that amount. It is rewritten through NUMEROS2 into
        ' XCADENA, with 8 as the third argument, and later printed in the footer.
        NUMEROS2(XCADENA, XSUELDO, indice) : NUM_AS = XCADENA

        ENERO1 = Mid(CAMPO1, 6, 6)
        ENERO = Mid(CAMPO1, 12, 6)
        AuxENERO1 = ENERO1
        AuxENERO = ENERO
        INDEMNIZACION3 = Mid(CAMPO1, 374, 11)
        INDE20DIAS = Mid(CAMPO1, 386, 11)
        PRIMA_DE_ANTIGUEDAAD = Mid(CAMPO1, 398, 11)
        ' On every path that reaches here this test holds: contador_print1 is 0 for the first
        ' receipt and Cont_Inter is 1 for later ones. Control therefore always continues to the
        ' master search.
        If contador_print1 = 0 Or Cont_Inter = 1 Then GoTo IMPRE9

IMPRE4:
        IMSS_R_C_V = 0
        GoTo IMPRE18
IMPRE8:
        ' Once a receipt is done, contador_print1 = 1 sends the next matching record through
        ' IMPRE10.
        CVE_ANTERIOR = Mid(CAMPO1, 1, 4)
        contador_print1 = 1
        rayita2 = 1
        Neto_calculado1 = 0
IMPRE12:
        ' IMPRE12 is also where filtered-out records jump, so the progress bar follows every
        ' record read, printed or not.
        ProgressBar1.Value = RC1
        RC1 += 1
        GoTo IMPRE1

IMPRE9:
        ' indice1 moves back only when a key is not found, so the master file must be in the
        ' same key order as the NOMAS records. A receipt whose key is not found is printed
        ' without its header and employee lines, and the next one is searched from 1.
        If indice1 > LOF(2) / 600 Then Cont_Inter = 0 : NOM_ENTERO_MSTRCOMP = LINEA_21_COLUMNAS_1_A_7 : NOM_DECI_MSTRCOMP = "" : indice1 = 1 : GoTo IMPRE4
        ' If the first four characters of the master record match the NOMAS key, control goes to
        ' the header. Otherwise IMPRE6 moves on to the next master record.
        FileGet(2, CAMPO2, indice1, True)
        If Microsoft.VisualBasic.Left(CAMPO2, 4) = Microsoft.VisualBasic.Left(CAMPO1, 4) Then GoTo IMPRE Else GoTo IMPRE6

IMPRE13:
        ' The printed name joins two pieces of the master record, and any "$" in it is turned into
        ' a space.
        ENTIDAD = Mid(CAMPO2, 6, 22) & Mid(CAMPO2, 127, 15)
        For err2 = 1 To Len(ENTIDAD)
            If Mid(ENTIDAD, err2, 1) = "$" Then Mid(ENTIDAD, err2, 1) = " "
        Next err2
        FecharAlMes = ENTIDAD
        CLAVE_EMP = Mid(CAMPO2, 28, 10) & Mid(CAMPO2, 124, 3)
        SDO_MENSUAL1 = Mid(CAMPO2, 38, 11)
        SDO_MENSUAL2 = Mid(CAMPO2, 50, 11)
        FECHA_DE_INGRESO = Mid(CAMPO2, 93, 18)
        NOMBRE_LARG = Mid(CAMPO2, 161, 20)
        ' Hours and minutes are two-digit fields combined into decimal hours and capped at 8; "07"
        ' and "30", for example, give 7.5.
        HORAS1 = Val(Mid(CAMPO2, 157, 2))
        hora1000 = Val(Mid(CAMPO2, 159, 2))

        DecimasEHoras = HORAS1 + (hora1000 / 60)
        If DecimasEHoras > 8 Then DecimasEHoras = 8
        ' When the field at 481 is positive and the hours are nonzero, double time is the IMSS
        ' field times the field at 297 divided by the hours, then doubled: 3 × (600 / 7.5) × 2 =
        ' 480. Otherwise the whole amount at 180 is counted as double time. The hours check
        ' protects the division.
        If Val(NUMERO_BANCO) > 0 And DecimasEHoras > 0 Then
            XSUELDO = Val(IMSS) * (Val(LINEA_19_) / DecimasEHoras) * 2
            indice = 11
            NUMEROS(XCADENA, XSUELDO, indice) : NOM_ENTERO_MSTRCOMP = XCADENA
        Else
            XSUELDO = Val(LINEA_21_COLUMNAS_1_A_7)
            indice = 11
            NUMEROS(XCADENA, XSUELDO, indice) : NOM_ENTERO_MSTRCOMP = XCADENA
        End If
        ' Triple time is what remains of the amount at 180 after double time, for example 700 −
        ' 480 = 220, so the two overtime lines add back up to that field.
        XSUELDO = Val(LINEA_21_COLUMNAS_1_A_7) - Val(NOM_ENTERO_MSTRCOMP)
        indice = 11
        NUMEROS(XCADENA, XSUELDO, indice) : NOM_DECI_MSTRCOMP = XCADENA
        XSUELDO = Val(IMSS) + Val(NUMERO_BANCO)
        DECI = 8
        NUMEROS(XCADENA, XSUELDO, DECI) : SUELDO_VARIABLE = XCADENA
        ' Two header rows follow: the name, then the pieces of the key with the monthly amount.
        RENGLON += ALTO_LINEA
        e.Graphics.DrawString(txt1 & Space(30) & FecharAlMes, fuente, Brushes.Black, MARGENX, RENGLON)
        RENGLON += ALTO_LINEA
        e.Graphics.DrawString(txt1 & Space(30) & Microsoft.VisualBasic.Left(CLAVE_EMP, 4) & Mid(CLAVE_EMP, 5, 6) & Mid(CLAVE_EMP, 11, 3) & Space(25) & SDO_MENSUAL1, fuente, Brushes.Black, MARGENX, RENGLON)
        Cont_Inter = 0
        GoTo IMPRE4

IMPRE6:
        indice1 += 1
        GoTo IMPRE9

IMPRE10:
        MDH += 18
        If MDH > 53 Then MDH = 1

        ' impres4 tells IMPRE10 where to go next: 1 ends the page because the records are
        ' exhausted, and 2 returns to IMPRE3 for the next receipt.
        If impres4 = 1 Then GoTo LINEAS_IMPRESAS
        If impres4 = 2 Then GoTo IMPRE3

IMPRE18:
        RENGLON += ALTO_LINEA
        e.Graphics.DrawString(txt1 & " ", fuente, Brushes.Black, MARGENX, RENGLON)
        RENGLON += ALTO_LINEA
        e.Graphics.DrawString(txt1 & " ", fuente, Brushes.Black, MARGENX, RENGLON)

        ' Sueldo is the amount at 120 minus the seventh-day amount at 457. Together, the two lines
        ' show the field at 120 that the totals use.
        XSUELDO = Val(LINEA_21_COLUMNAS_2_A_2_Y_3_A_5) - Val(LINEA_27_COLUMNAS_2_A_2_Y_3_A_5)
        DECI = 11 : NUMEROS(XCADENA, XSUELDO, DECI) : LINEA_23_COLUMNAS_2_A_2 = XCADENA

        ' A perception is added to LINEA_8 only when it is positive. NUM_LINEAS_DEL_RECIBO_1
        ' points at the next free slot, so after n lines it equals n + 1.
        If Val(LINEA_23_COLUMNAS_2_A_2) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Sueldo             " & LINEA_23_COLUMNAS_2_A_2
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_27_COLUMNAS_2_A_2_Y_3_A_5) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Septimo Dia        " & LINEA_27_COLUMNAS_2_A_2_Y_3_A_5
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(NOM_ENTERO_MSTRCOMP) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Horas Extras Dobles" & NOM_ENTERO_MSTRCOMP
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(NOM_DECI_MSTRCOMP) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Horas Extras Triple" & NOM_DECI_MSTRCOMP
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(LINEA_14_COLUMNAS_1_A_7) > 0 Then
            ' Lines with no fixed caption use the titles read from the PERCEB record.
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = cuatro1 & LINEA_14_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_13_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = cuatro2 & LINEA_13_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_7_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = cuatro3 & LINEA_7_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(LINEA_15_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = cuatro4 & LINEA_15_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_16_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = cuatro6 & LINEA_16_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(ISR_A_FAVOR) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "ISR A FAVOR ANUAL  " & ISR_A_FAVOR
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(ISR_AJUSTADO) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "ISR AJUSTADO SUBSID" & ISR_AJUSTADO
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(SUBSIDIO_ERROR) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "SUBSIDI PAG. ERROR " & SUBSIDIO_ERROR
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(LINEA_17_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "PTU                " & LINEA_17_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_9_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Aguinaldo          " & LINEA_9_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        ' Vacation pay is split the same way: the amount at 48 minus its seventh-day part at 465.
        XSUELDO = Val(LINEA_8_COLUMNAS_1_A_7) - Val(LINEA_29_COLUMNAS_2_A_2_Y_3_A_5)
        DECI = 11 : NUMEROS(XCADENA, XSUELDO, DECI) : VACACIONES1 = XCADENA
        If Val(VACACIONES1) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Vacaciones         " & VACACIONES1
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(LINEA_29_COLUMNAS_2_A_2_Y_3_A_5) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Septimo Dia Vac.   " & LINEA_29_COLUMNAS_2_A_2_Y_3_A_5
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(LINEA_12_COLUMNAS_2_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Prima Vacacional   " & LINEA_12_COLUMNAS_2_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_10_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Prima Dominical    " & LINEA_10_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(LINEA_12_COLUMNAS_1_A_7) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = cuatro5 & LINEA_12_COLUMNAS_1_A_7
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(LINEA_18_COLUMNAS_3_A_6) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Subsidio P/ Empleo " & LINEA_18_COLUMNAS_3_A_6
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If

        If Val(INDEMNIZACION3) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Indem 90 Dias      " & INDEMNIZACION3
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(INDE20DIAS) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Indem 20 Dias      " & INDE20DIAS
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        If Val(PRIMA_DE_ANTIGUEDAAD) > 0 Then
            LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Prima Antiguedad   " & PRIMA_DE_ANTIGUEDAAD
            NUM_LINEAS_DEL_RECIBO_1 += 1
        End If
        ' A leading minus makes the remaining 11 characters a subsidy perception, with DECIMAL1
        ' set to zero text. Otherwise the value becomes DECIMAL1 and LINEA2 is set to zero text.
        ' For example, "-     125.50" gives a subsidy line of 125.50 and no ISR line.
        If Microsoft.VisualBasic.Left(LINEA_24_COLUMNAS_6_A_10_MARCO_2, 1) = "-" Then
            LINEA2 = Microsoft.VisualBasic.Right(LINEA_24_COLUMNAS_6_A_10_MARCO_2, 11)
            DECIMAL1 = "      0.0"
        Else
            DECIMAL1 = Microsoft.VisualBasic.Right(LINEA_24_COLUMNAS_6_A_10_MARCO_2, 11)
            LINEA2 = "        .00"
            GoTo IMPRE33
        End If

        LINEA_8(NUM_LINEAS_DEL_RECIBO_1) = "Subsidio P/ Empleo " & LINEA2
        NUM_LINEAS_DEL_RECIBO_1 += 1

IMPRE33:
        ' A non-negative value is listed as the ISR deduction only when it is above zero; a
        ' negative one was already listed as subsidy above.
        If Microsoft.VisualBasic.Left(LINEA_24_COLUMNAS_6_A_10_MARCO_2, 1) = "-" Then
        Else
            If Val(Microsoft.VisualBasic.Right(LINEA_24_COLUMNAS_6_A_10_MARCO_2, 11)) > 0 Then
                LINEA_9(NUMERO_DEL_SALTO) = "ISR                " & Microsoft.VisualBasic.Right(LINEA_24_COLUMNAS_6_A_10_MARCO_2, 11)
                NUMERO_DEL_SALTO += 1
            End If
        End If

        ' Deductions fill LINEA_9 in the same way, with NUMERO_DEL_SALTO as the next free slot.
        If Val(LINEA_21_COLUMNAS_3_A_6) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "IMSS               " & LINEA_21_COLUMNAS_3_A_6
            NUMERO_DEL_SALTO += 1
        End If
        If Val(LINEA_25_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "R.C.V.             " & LINEA_25_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If
        If Val(LINEA_26_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT6 & LINEA_26_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If

        If Val(ISR_A_PAGAR) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "ISR A PAGAR ANUAL  " & ISR_A_PAGAR
            NUMERO_DEL_SALTO += 1
        End If
        If Val(AJUSTE_SUBSIDIO) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "AJUSTE AL SUBSIDIO " & AJUSTE_SUBSIDIO
            NUMERO_DEL_SALTO += 1
        End If
        If Val(AJUSTE_SUB_PAGADO) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "AJUSTE EN SUB.PAGAD" & AJUSTE_SUB_PAGADO
            NUMERO_DEL_SALTO += 1
        End If
        If Val(LINEA_11_COLUMNAS_5_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "INFONAVIT          " & LINEA_11_COLUMNAS_5_A_7
            NUMERO_DEL_SALTO += 1
        End If

        If Val(LINEA_11_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = "FONACOT 1          " & LINEA_11_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If
        If Val(LINEA_24_COLUMNAS_2_A_2_Y_3_A_5) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT5 & LINEA_24_COLUMNAS_2_A_2_Y_3_A_5
            NUMERO_DEL_SALTO += 1
        End If

        If Val(LINEA_15_COLUMNAS_2_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT1 & LINEA_15_COLUMNAS_2_A_7
            NUMERO_DEL_SALTO += 1
        End If

        If Val(LINEA_19_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT2 & LINEA_19_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If

        If Val(LINEA_22_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT3 & LINEA_22_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If

        ' A FALTAS value of 0 or 3 captions the line "Pension Alimenticia"; any other value
        ' captions it "Fondo de Ahorro". The two values caption two different deduction fields.
        If SDO_FAL = 0 Or SDO_FAL = 3 Then
            Fondo_de_ahorro1 = "Pension Alimenticia"
        Else
            Fondo_de_ahorro1 = "Fondo de Ahorro    "
        End If

        If Val(LINEA_26_COLUMNAS_2_A_2_Y_3_A_5) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = Fondo_de_ahorro1 & LINEA_26_COLUMNAS_2_A_2_Y_3_A_5
            NUMERO_DEL_SALTO += 1
        End If

        If ptrcli = 0 Or ptrcli = 3 Then
            Fondo_de_ahorro = "Pension Alimenticia"
        Else
            Fondo_de_ahorro = "Fondo de Ahorro    "
        End If
        If Val(LINEA_22_COLUMNAS_2_A_2_Y_3_A_5) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = Fondo_de_ahorro & LINEA_22_COLUMNAS_2_A_2_Y_3_A_5
            NUMERO_DEL_SALTO += 1
        End If

        If Val(LINEA_24_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT4 & LINEA_24_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If

        If Val(LINEA_23_COLUMNAS_1_A_7) > 0 Then
            LINEA_9(NUMERO_DEL_SALTO) = TOT_TIT7 & LINEA_23_COLUMNAS_1_A_7
            NUMERO_DEL_SALTO += 1
        End If
        ' The longer list drives the printing. With more perceptions, the loop below runs over
        ' them and fills the deduction column while deductions remain; otherwise DESGLOCE runs
        ' over the deductions. For example, 5 perceptions and 3 deductions give counters 6 and 4,
        ' so rows 1 to 5 print and rows 4 and 5 have no deduction.
        If NUM_LINEAS_DEL_RECIBO_1 > NUMERO_DEL_SALTO Then
        Else
            GoTo DESGLOCE
        End If

        indice = 1
        ' The loop stops at the first empty perception slot or after row 24, leaving indice at the
        ' next row number for the padding below.
        Do
            If indice = NUM_LINEAS_DEL_RECIBO_1 Then Exit Do
            ' Each side is cut to 30 characters: a 19-character caption followed by an
            ' 11-character amount.
            LINEA_PER = Mid(LINEA_8(indice), 1, 19) & Mid(LINEA_8(indice), 20, 11)
            If indice >= NUMERO_DEL_SALTO Then
                LINEA_DED = " "
            Else
                LINEA_DED = Space(26) & Mid(LINEA_9(indice), 1, 19) & Mid(LINEA_9(indice), 20, 11)
            End If
            RENGLON += ALTO_LINEA
            e.Graphics.DrawString(txt1 & Space(5) & LINEA_PER & LINEA_DED, fuente, Brushes.Black, MARGENX, RENGLON)
            indice += 1
        Loop While indice <= 24
SIGUIENTE:
        ' Blank rows pad the body from the next row number up to Lineas3, so receipts take the
        ' same height. For example, with Lineas3 = 12 and 5 rows printed, rows 6 to 12 add 7 blank
        ' lines; no padding is added once indice passes Lineas3.
        LIMI = Lineas3
        For indice4 = indice To LIMI
            RENGLON += ALTO_LINEA
            e.Graphics.DrawString(txt1 & " ", fuente, Brushes.Black, MARGENX, RENGLON)
        Next indice4
        GoTo TOTAL_TOTAL_TOTAL

DESGLOCE:
        indice = 1
        Do
            ' When both lists are empty, NUMERO_DEL_SALTO is 1 and this jumps straight to the
            ' padding.
            If indice = NUMERO_DEL_SALTO Then GoTo SIGUIENTE
            If indice >= NUM_LINEAS_DEL_RECIBO_1 Then
                ' Past the end of the perceptions, 30 spaces hold the deduction column in place.
                LINEA_PER = Space(30)
            Else
                LINEA_PER = Mid(LINEA_8(indice), 1, 19) & Mid(LINEA_8(indice), 20, 11)
            End If
            RENGLON += ALTO_LINEA
            e.Graphics.DrawString(txt1 & Space(5) & LINEA_PER & Space(26) & Mid(LINEA_9(indice), 1, 19) & Mid(LINEA_9(indice), 20, 11), fuente, Brushes.Black, MARGENX, RENGLON)
            LINEA_DED = Space(26) & Mid(LINEA_9(indice), 1, 19) & Mid(LINEA_9(indice), 20, 11)
            indice += 1
        Loop While indice <= 24

TOTAL_TOTAL_TOTAL:
        ' The totals use the raw record fields rather than the split lines. Sueldo and Septimo Dia
        ' are counted as the field at 120, the two overtime lines as the field at 180, and the two
        ' vacation lines as the field at 48.
        TOTAL_DE_PERCEPCIONES = Val(LINEA_21_COLUMNAS_1_A_7) + Val(LINEA_14_COLUMNAS_1_A_7) + Val(LINEA_13_COLUMNAS_1_A_7) + Val(LINEA_7_COLUMNAS_1_A_7) + Val(LINEA_15_COLUMNAS_1_A_7) + Val(LINEA_16_COLUMNAS_1_A_7) + Val(LINEA_17_COLUMNAS_1_A_7) + Val(LINEA_9_COLUMNAS_1_A_7) + Val(LINEA_8_COLUMNAS_1_A_7) + Val(LINEA_12_COLUMNAS_2_A_7) + Val(LINEA_10_COLUMNAS_1_A_7) + Val(ISR_A_FAVOR) + Val(ISR_AJUSTADO) + Val(SUBSIDIO_ERROR) + Val(LINEA_12_COLUMNAS_1_A_7) + Val(LINEA_18_COLUMNAS_3_A_6) + Val(INDEMNIZACION3) + Val(INDE20DIAS) + Val(PRIMA_DE_ANTIGUEDAAD)
        ' Net pay is the field at 120, plus the perceptions, plus any subsidy in LINEA2, minus
        ' every deduction including the ISR in DECIMAL1. Only one of LINEA2 and DECIMAL1 carries
        ' an amount; the other holds zero text.
        AUXILIAR12 = Val(LINEA_21_COLUMNAS_2_A_2_Y_3_A_5) + TOTAL_DE_PERCEPCIONES + Val(LINEA2) - (Val(LINEA_21_COLUMNAS_3_A_6) + Val(LINEA_15_COLUMNAS_2_A_7) + Val(LINEA_23_COLUMNAS_1_A_7) + Val(LINEA_24_COLUMNAS_1_A_7) + Val(LINEA_25_COLUMNAS_1_A_7) + Val(LINEA_26_COLUMNAS_1_A_7) + Val(ISR_A_PAGAR) + Val(AJUSTE_SUBSIDIO) + Val(AJUSTE_SUB_PAGADO) + Val(LINEA_26_COLUMNAS_2_A_2_Y_3_A_5) + Val(LINEA_22_COLUMNAS_2_A_2_Y_3_A_5) + Val(LINEA_19_COLUMNAS_1_A_7) + Val(LINEA_22_COLUMNAS_1_A_7) + Val(LINEA_11_COLUMNAS_5_A_7) + Val(LINEA_11_COLUMNAS_1_A_7) + Val(LINEA_24_COLUMNAS_2_A_2_Y_3_A_5) + Val(DECIMAL1))

        XSUELDO = Val(LINEA_21_COLUMNAS_2_A_2_Y_3_A_5) + TOTAL_DE_PERCEPCIONES + Val(LINEA2)
        DECI = 11
        NUMEROS(XCADENA, XSUELDO, DECI) : NOMBRE_TOTAL_MSTRCOMP = XCADENA
        XSUELDO = Val(LINEA_21_COLUMNAS_3_A_6) + Val(DECIMAL1) + Val(LINEA_15_COLUMNAS_2_A_7) + Val(LINEA_23_COLUMNAS_1_A_7) + Val(LINEA_24_COLUMNAS_1_A_7) + Val(LINEA_25_COLUMNAS_1_A_7) + Val(LINEA_26_COLUMNAS_1_A_7) + Val(ISR_A_PAGAR) + Val(AJUSTE_SUBSIDIO) + Val(AJUSTE_SUB_PAGADO) + Val(LINEA_26_COLUMNAS_2_A_2_Y_3_A_5) + Val(LINEA_22_COLUMNAS_2_A_2_Y_3_A_5) + Val(LINEA_19_COLUMNAS_1_A_7) + Val(LINEA_22_COLUMNAS_1_A_7) + Val(LINEA_11_COLUMNAS_5_A_7) + Val(LINEA_11_COLUMNAS_1_A_7) + Val(LINEA_24_COLUMNAS_2_A_2_Y_3_A_5)
        DECI = 11
        NUMEROS(XCADENA, XSUELDO, DECI) : NOMBRE_TOTAL_MSTRCOMP2 = XCADENA
        XSUELDO = AUXILIAR12
        DECI = 11
        NUMEROS(XCADENA, XSUELDO, DECI) : TOTAL_MSTRCOMP_LINEA_23 = XCADENA

        RENGLON += ALTO_LINEA
        ' Three footer rows follow: RFC with the net amount; the registration with NUM_AS and the
        ' field at 26; then the last three characters of two 8-character fields joined by a colon,
        ' followed by the field at 481.
        e.Graphics.DrawString(txt1 & Space(26) & "RFC  = " & R_F_C & Space(19) & "$" & TOTAL_MSTRCOMP_LINEA_23, fuente, Brushes.Black, MARGENX, RENGLON)

        RENGLON += ALTO_LINEA
        e.Graphics.DrawString(txt1 & Space(26) & "IMSS = " & NOM_PATRONAL_MSTRCIA & Space(16) & NUM_AS & Space(17) & IMSS, fuente, Brushes.Black, MARGENX, RENGLON)
        RENGLON += ALTO_LINEA
        e.Graphics.DrawString(txt1 & Space(62) & Microsoft.VisualBasic.Right(PATRON2, 3) & ":" & Microsoft.VisualBasic.Right(PATRON1, 3) & Space(16) & NUMERO_BANCO, fuente, Brushes.Black, MARGENX, RENGLON)
        ' Three receipts fill a page, and the third sends control to ANOTACIONES_2012 without
        ' advancing RC1.
        RECIBOS_PAGINA += 1
        If RECIBOS_PAGINA = 3 Then
            RECIBOS_PAGINA = 0
            GoTo ANOTACIONES_2012
        End If
        ' Otherwise the first 24 slots of both lists and their counters are reset for the next
        ' receipt, and control moves on to the next record.
        indice = 1
        Do
            LINEA_8(indice) = ""
            LINEA_9(indice) = ""
            indice += 1
        Loop While indice <= 24
        NUMERO_DEL_SALTO = 1
        NUM_LINEAS_DEL_RECIBO_1 = 1
        GoTo IMPRE8

LINEAS_IMPRESAS:
        ' Reached when the records run out. If no record passed the filter on this page, REGISTRO
        ' is still 0: the user is told the department has not been captured, all files are closed
        ' and duro51_LOAD1 is called on this form.
        If REGISTRO = 0 Then
        Else
            GoTo FINAL
        End If
        MsgBox("El Departamento " & Clv_Departamento2 & " no se ha capturado")
        FileClose()
        duro51_LOAD1(Me, New System.EventArgs)
        GoTo FINAL
ANOTACIONES_2012:
        ' RC1 still points at the record just printed, so more pages are requested only while
        ' a later record passes the filter. The next page skips the others again through the filter.
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = False
            For indice3 = RC1 + 1 To LOF(1) / 600
                FileGet(1, CAMPO1, indice3, True)
                ' This repeats the IMPRE1 filter as a single expression; finding the first later
                ' match is enough to request another page.
                If (Clv_Departamento2 = "" Or Clv_Departamento2 = "00" Or (Mid(CAMPO1, 191, 2) = Clv_Departamento2 And Mid(CAMPO1, 489, 2) = CLV_NOMINA)) And (CAMPO3 = "" Or Microsoft.VisualBasic.Left(CAMPO1, 4) = CAMPO3) Then e.HasMorePages = True : Exit For
            Next indice3
        Else
            e.HasMorePages = False
        End If
FINAL:

        ' FileClose with no arguments closes every open channel, including 7. The fonts created
        ' for this page are then released.
        FileClose()
        ProgressBar1.Visible = False
        fuente.Dispose()
        fuente1.Dispose()
    End Sub

End Class
