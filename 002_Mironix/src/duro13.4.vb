' Loads the employee maintenance screen. It reads the base path, colours and company code from
' small text files, and captions the deduction and earning fields from catalog records. It then
' either prepares a blank entry (mode "0") or finds one 600-byte employee record and spreads its
' fixed columns over the text boxes. A record is reached in one of three ways: directly by its
' saved number, by stepping past records that fail the status and department filters, or by a
' halving search on the 4-character key. After showing a record the method writes "CAMBIOS1" and
' that record number to RECORD1 and RECORD2, so the next load resumes there. File numbers 1 and 3
' are reused, so each FileClose() with no argument closes every file the method has open.
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    Private Sub duro13_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim CIA, CIA2, recdeds_990_24, LINEAB As String
        Dim RUTA, RUTASUA, promp, PROMP1, PROMP2, NOMDIR, NOMDIR1, REGPAT As String
        Dim ODBCNUM1, PCTXT, cadena1 As String
        Dim COLOR1, COLOR2, COLOR3, COLOR4, COLOR5, COLOR6, COLOR7, COLOR8 As Double
        Dim PC, PC120, PC121, J, SALTOS, FALTA1, FALTA2 As Double
        Dim A, PC99, PC50, B, B2, Ic As Double
        Dim cadena, CLAVE As String
        Dim c1 As String
        Dim fecharuta As String
        Dim rsers As String
        Dim DESA, DESAB, DESAS As String
        Dim TEXTO, TEXTO2, TEXTO3, TEXTO4, TEXTO5, TEXTO6 As String
        Dim cadenamail, CORREO1, correo2, correo3 As String
        Dim PA, PB, prima, prima1 As Double
        Dim FECINIC, TIPMOVS, NUMDIAS, SALMOVT, TIPDES, VALDES, TIPRIE As String
        Dim NUMER, SALARIO, VALOR As String
        Dim NUMERO, DCMA As Double
        Dim cadenasua As String
        Dim files2 As Object
        ' FileGet with a fixed-length string reads as many characters as the string holds, so each
        ' buffer is sized to its file's record length. That is 600 for employees, 84 and 140 for
        ' the two deduction catalogs, 120 for earnings, 150 for departments and 325 for the
        ' company record.
        Dim linea__990_24 As New String(" "c, 600)
        Dim linea84 As New String(" "c, 84)
        Dim random__990_24 As New String(" "c, 140)
        Dim PERCEB1 As New String(" "c, 120)
        Dim cadenales As New String(" "c, 150)
        Dim r255 As New String(" "c, 325)

        ' PATH5.TXT supplies the base folder for every company data file. La400.Text keeps it for
        ' the rest of the method, and each file name is appended to it directly, so the stored
        ' path must already end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input) 'path
        Input(1, RUTA)
        FileClose()
        La400.Text = RUTA

        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        ' COLOR.TXT must hold eight numeric values in this order, or Input fails. Only COLOR1
        ' (form), COLOR4 and COLOR5 (label back and fore) and COLOR6 and COLOR7 (text box back and
        ' fore) are applied. FromOle reads each value as an OLE colour whose low byte is red, so
        ' 255 gives red and 16711680 gives blue.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, COLOR1)
        Input(1, COLOR2) : Input(1, COLOR3) : Input(1, COLOR4)
        Input(1, COLOR5) : Input(1, COLOR6) : Input(1, COLOR7)
        Input(1, COLOR8)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR1)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label79.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label79.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label80.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label80.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label44.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label44.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label45.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label45.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)
        Label50.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR4)
        Label50.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR5)

        ' Every data-entry text box gets the same COLOR6/COLOR7 pair; a text box not listed here
        ' keeps its designer colours.
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text7.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text8.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text8.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text9.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text9.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text10.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text10.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text11.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text11.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text12.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text12.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text13.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text13.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text14.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text14.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text16.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text16.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text17.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text17.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text18.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text18.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text19.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text19.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text20.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text20.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)

        Text28.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text28.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text21.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text21.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text22.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text22.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text48.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text48.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text23.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text23.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text24.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text24.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text25.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text25.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text26.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text26.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text27.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text27.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text28.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text28.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        TEXT29.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        TEXT29.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text31.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text31.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text32.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text32.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text33.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text33.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text34.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text34.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text35.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text35.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text36.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text36.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text37.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text37.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text38.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text38.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text39.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text39.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text40.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text40.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text41.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text41.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text42.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text42.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text43.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text43.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text44.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text44.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text45.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text45.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text46.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text46.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text49.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text49.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text50.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text50.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text51.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text51.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text52.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text52.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text53.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text53.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text54.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text54.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text55.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text55.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)
        Text56.BackColor = System.Drawing.ColorTranslator.FromOle(COLOR6)
        Text56.ForeColor = System.Drawing.ColorTranslator.FromOle(COLOR7)

        ' MCIA.TXT in the current directory names the active company, and its code is spliced into
        ' the per-company file names. For example, code 01 gives SUADOS01.TXT, CIA01.TXT and
        ' DEDUCA01.TXT.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA2)
        FileClose(1)

        ' SUADOS plus the company code holds the folder of the movement database. That folder is
        ' later joined directly with sua.mdb, so it also needs a trailing separator.
        FileOpen(1, La400.Text & "SUADOS" & CIA2 & ".TXT", OpenMode.Input)
        Input(1, RUTASUA)
        FileClose(1)

        ' Record 1 of the 325-byte company file is read whole, and c1 takes its first 155
        ' characters. The fields below are cut from c1 by fixed offsets, so a change to the record
        ' layout means changing these offsets together.
        FileOpen(1, La400.Text & "CIA" & CIA2 & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, r255, 1, True)
        c1 = Strings.Left(r255, 155)
        rsers = Strings.Right(r255, 70)
        FileClose(1)
        fecharuta = Strings.Left(c1, 45)
        NOMDIR1 = Mid(c1, 58, 15)
        PROMP2 = Mid(c1, 86, 14)
        PCTXT = Mid(c1, 114, 15)
        cadena1 = Mid(c1, 142, 45)
        ODBCNUM1 = Mid(c1, 198, 15)
        ' REGPAT starts as Nothing, so the concatenation yields just the first 11 characters of
        ' PROMP2, which are record columns 86 to 96. This value becomes the REG_PATR parameter of
        ' the movement query.
        REGPAT = REGPAT & Mid(PROMP2, 1, 11)

        'SISTEMA DE FALTAS
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        ' FALTAS.TXT and FALTAS1.TXT each hold one number that picks the caption of fields 17 and
        ' 18. A value of 0 or 3 selects the Pension Alimenticia wording; any other value selects
        ' Fondo de Ahorro.
        Input(1, FALTA1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, FALTA2)
        FileClose(1)

        If FALTA1 = 0 Or FALTA1 = 3 Then
            Label21.Text = "17  % Pension Alimenticia:"
        Else
            Label21.Text = "17  % Fondo de Ahorro:"
        End If

        If FALTA2 = 0 Or FALTA2 = 3 Then
            Label58.Text = "18  % Pension Alimenticia:"
        Else
            Label58.Text = "18  % Fondo de Ahorro:"
        End If

        ' promp and PROMP1 seed the browse filters applied after label 2745. A non-empty promp
        ' other than "C" keeps only records whose column 5 is "A". A non-empty PROMP1 keeps only
        ' records whose columns 142-143 equal it.
        promp = Text42.Text
        PROMP1 = Text43.Text

        SALTOS = 0
        ' RECORD1 gives the mode. "0" opens a blank entry, "CAMBIOS" and "CAMBIOS1" work by record
        ' number, and any other value is taken as an employee key to search for.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, NOMDIR)
        FileClose(1)

        ' RECORD2 holds the record number to resume at, and RECORD5 the number of the field to
        ' focus at the end. RECORD6 holds the browse direction: J = 1 steps forward past skipped
        ' records, and any other value steps backward.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, PC120)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Input)
        Input(1, PC121)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Input)
        Input(1, J)
        FileClose()

        '-------APUNTA AL INICIO DEL ARCHIVO

5:      If NOMDIR = "CAMBIOS" Or NOMDIR = "CAMBIOS1" Then
            ' Both branches of the check below also reach label 10. The block's only effect is
            ' that a key value is padded or cut to exactly 4 characters, e.g. "12" becomes "12"
            ' plus two blanks, to match the 4-character key field of the employee file.
            GoTo 10
        End If

        If NOMDIR <> "0" Then
            NOMDIR = Strings.Left(NOMDIR & Space(4), 4)
        Else
            GoTo 10
        End If

10:
        FileOpen(1, La400.Text & "DEDUCA" & CIA2 & ".TXT", OpenMode.Random, , , 84)

        FileGet(1, linea84, 1, True)

        recdeds_990_24 = linea84

        FileClose(1)

        ' Record 1 of the 140-byte DEDUCB catalog holds deduction captions in fixed slices.
        ' Columns 21, 41 and 101 feed labels 39 to 41, and columns 61, 81 and 121 give the names
        ' used in the Saldo/Abono captions below.
        FileOpen(1, La400.Text & "DEDUCB" & CIA2 & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, random__990_24, 1, True)
        LINEAB = random__990_24
        FileClose(1)

        DESAB = Mid(LINEAB, 81, 19)
        DESAS = Mid(LINEAB, 121, 19)
        DESA = Mid(LINEAB, 61, 19)
        DESAS = Mid(LINEAB, 121, 19)

        Label46.Text = "39  " + Mid(LINEAB, 21, 20)
        Label47.Text = "40  " + Mid(LINEAB, 41, 20)
        Label48.Text = "41  " + Mid(LINEAB, 101, 20)

        FileClose(1)

        ' Each caption keeps its field number as a prefix, e.g. "33  Saldo " followed by the
        ' 19-character name from columns 81-99.
        Label36.Text = "33  Saldo " + DESAB
        Label37.Text = "34  Abono " + DESAB

        Label40.Text = "37  Saldo " + DESAS
        Label41.Text = "38  Abono " + DESAS

        Label38.Text = "35  Saldo " + DESA
        Label39.Text = "36  " + DESA

        'DESCRIPCION DE PERCEPCIONES 711

        FileOpen(1, La400.Text & "PERCEB" & CIA2 & ".TXT", OpenMode.Random, , , 120)
        ' Record 1 of the 120-byte PERCEB catalog is cut into six slices of about 20 columns. Only
        ' the slices starting at columns 1, 41, 61 and 101 reach the form.
        FileGet(1, PERCEB1, 1, True)
        FileClose()

        TEXTO = Mid(PERCEB1, 1, 20)
        TEXTO2 = Mid(PERCEB1, 21, 19)
        TEXTO3 = Mid(PERCEB1, 41, 20)
        TEXTO4 = Mid(PERCEB1, 61, 19)
        TEXTO5 = Mid(PERCEB1, 81, 20)
        TEXTO6 = Mid(PERCEB1, 101, 20)

        FileClose(1)

        Label51.Text = "43  " & TEXTO

        Label52.Text = "44  " & TEXTO4
        Label53.Text = "45  " & TEXTO6
        Label57.Text = TEXTO3 & ""

        '-------ELIMINACION DE INCIDENCIAS

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' CIA is read again from MCIA.TXT and is the company code used for the ALTAS, MSTDEP and
        ' MSTNOM file names from here on.
        Input(1, CIA)
        FileClose(1)

        ' Opening the ALTAS file in Random mode creates it when absent, so the Kill that follows
        ' finds a file to delete instead of raising file-not-found. As a result, every load of the
        ' form removes that file.
        FileOpen(1, La400.Text & "ALTAS" & CIA & ".TXT", OpenMode.Random, , , 600)
        FileClose()

        Kill(La400.Text & "ALTAS" & CIA & ".TXT")
        ' Mode "0" is new entry: the title reads ALTAS and Command3 and Command4 are disabled. Any
        ' other mode is titled CAMBIOS.
        If NOMDIR = "0" Then
            Label1.Text = "   A L T A S   "
            Command3.Enabled = False
            Command4.Enabled = False
        Else
            Label1.Text = " C A M B I O S "
        End If

        '-------ABRIR Y VALIDAR DEPENDENCIAS

        If NOMDIR <> "0" Then
            ' The employee key in Text1 can be typed only in new-entry mode; when browsing, it is
            ' filled from the record.
            Text1.Enabled = False
        Else
            Text1.Enabled = True
            Text1.Focus()
        End If

        ' The department file stays open on number 3 through the employee lookup, because the
        ' department-name search after label 3785 reads it. If the file is empty, the method
        ' warns, closes every file and jumps to 4000, so no employee is loaded.
        FileOpen(3, La400.Text & "MSTDEP" & CIA & ".TXT", OpenMode.Random, , , 150)
        If LOF(3) / 150 <> 0 Then
            GoTo 750
        End If

11:     MsgBox("No existen Departamentos.Favor de darlos de Alta.", MsgBoxStyle.OkOnly, )
        FileClose()
        GoTo 4000

        '-----------------

12:
750:

        ' CIA2 is read back from MCIA.TXT here. Both halving searches later overwrite it with each
        ' key they compare.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA2) : FileClose(1)

2500:   FileOpen(1, La400.Text & "MSTNOM" & CIA & ".TXT", OpenMode.Random, , , 600)

        ' MSTNOM plus the company code, on file number 1, is the employee master of 600-byte
        ' records. Only CAMBIOS with a saved record number of 0 (start at record 1) and CAMBIOS1
        ' (resume at the saved number) go straight to the record loop at 2745. Every other mode
        ' falls through to label 25.
        If (PC120 = 0) And (NOMDIR = "CAMBIOS") Then
            GoTo 15
        Else
            PC = PC120
        End If

        GoTo 20

15:     If NOMDIR = "CAMBIOS" Then
            PC = 1
            GoTo 2745
        End If

20:     If NOMDIR = "CAMBIOS1" Then
            PC = PC120
            GoTo 2745
        End If

        If NOMDIR <> "CAMBIOS" Then
        End If

25:     cadena = NOMDIR

        ' Mode "0" skips loading entirely and goes to the blank-form code at 4000. In any other
        ' mode, the padded value in cadena is the key to search for.
        If NOMDIR = "0" Then
            GoTo 4000
        End If

2730:
        ' Label 3670 starts a halving search on the employee file, which must be sorted ascending
        ' by the 4-character key in columns 1-4. The first probe is the last record, and the step
        ' PC99 starts at the record count and halves after every probe.
        GoTo 3670

3670:   A = LOF(1) / 600
        PC99 = A
3680:   If A < 1 Then A = 1
3690:   If A > LOF(1) / 600 Then
            ' A probe that lands past the last record sets the not-found flag B.
            B = 1
            GoTo 2740
        End If
3700:
        FileGet(1, linea__990_24, A, True)
3710:
        ' The search ends as not found once the step, checked before it is halved, has fallen
        ' below 0.01. For example, with 8 records a missing key ends the search no later than the
        ' 11th probe.
        If PC99 < 0.01 Then
            B = 1
            GoTo 2740
        End If
3720:   PC99 = PC99 / 2
3730:   CLAVE = Mid(linea__990_24, 1, 4)
3740:   CIA2 = Mid(linea__990_24, 1, 4)
3760:   If CLAVE > cadena Then
            ' Keys compare as strings, and A moves by the rounded step. With 8 records and the key
            ' in record 3, the probes go 8, then 4 (Int(8 - 4 + 0.5)), then 2, then 3 (Int(2 + 1 +
            ' 0.5)), and the match at 3 becomes PC.
            A = Int(A - PC99 + 0.5)
            GoTo 3680
        End If

3770:   If CLAVE < cadena Then
            A = Int(A + PC99 + 0.5)
            GoTo 3680
        End If
3780:   A = A
        PC50 = A
        PC = A

2740:   If B = 1 Then
            ' When no record matches, B is cleared, the user is told no employee is selected, and
            ' the method jumps to 4000 with the employee file still open. The FileClose() after
            ' label 4002 closes it.
            B = 0
            MsgBox("No hay Empleado seleccionado.", MsgBoxStyle.OkOnly, )
            GoTo 4000
        End If

2745:
        ' This guard ends the filter loop. Once more records have been skipped than the file
        ' holds, it restarts at record 1 with both filters cleared. SALTOS rises on status and
        ' department mismatches.
        If SALTOS > (LOF(1) / 600) Then
            PC = 1
            promp = ""
            PROMP1 = ""
        End If

        ' Record numbers wrap: past the end goes to record 1, and below 1 goes to the last record.
        ' Stepping in either direction therefore cycles through the whole file.
        If PC > LOF(1) / 600 Then
            PC = 1
        End If

        If PC < 1 Then
            PC = LOF(1) / 600
        End If

        ' The record read here is shown only if it passes both filters below, and PC is also the
        ' number later saved to RECORD2.
        FileGet(1, linea__990_24, PC, True)

        ' Status filter: when promp is set and is not "C", a record whose column 5 is not "A" is
        ' skipped. The skip moves one step in direction J, adds one to SALTOS, and retries from
        ' 2745.
        If promp = "" Or promp = "C" Then

        Else
            If Mid(linea__990_24, 5, 1) <> "A" Then
                If J = 1 Then
                    PC = PC + 1
                Else
                    PC = PC - 1
                End If
                SALTOS = SALTOS + 1
                GoTo 2745
            End If
        End If

2746:   If PROMP1 = "" Then GoTo 2747
        ' Department filter: columns 142-143 must equal PROMP1, and a mismatch steps and counts
        ' the same way. For example, moving forward from record 5 past two records of another
        ' department shows record 7 with SALTOS = 2.
        If Mid(linea__990_24, 142, 2) <> PROMP1 Then
            If J = 1 Then
                PC = PC + 1
                SALTOS = SALTOS + 1
            Else
                PC = PC - 1
                SALTOS = SALTOS + 1
            End If
            GoTo 2745
        End If

2747:
        ' Text1 takes the 4-character key, which also forms part of the picture file name tried
        ' next.
        Text1.Text = Mid(linea__990_24, 1, 4)
        ' If the per-employee picture ("ima" + key + company + ".bmp") cannot be loaded, the
        ' shared ima.bmp is shown instead. This handler is never reset, so it stays in force for
        ' the rest of the method. Mono's native image loader takes "/" only, whatever MONO_IOMAP maps.
        On Error GoTo 27471
        Me.Picture1.Image = Image.FromFile(Replace(La400.Text, "\", "/") & "ima" & Text1.Text & CIA & ".bmp")

        GoTo 27472
27471:
        Me.Picture1.Image = Image.FromFile(Replace(La400.Text, "\", "/") & "ima.bmp")
27472:
        ' Columns 6-27, 127-141 and 506-518 join into one 50-character field holding up to three
        ' names separated by "$". The loop scans all 50 positions: text before the first "$"
        ' becomes CORREO1, and text between the first and second "$" becomes correo2.
        cadenamail = Mid(linea__990_24, 6, 22) + Mid(linea__990_24, 127, 15) + Mid(linea__990_24, 506, 13)
        PA = 1
        PB = 1
        Do

            If Mid(cadenamail, PB, 1) = "$" And PA = 1 Then
                CORREO1 = Mid(cadenamail, 1, PB - 1)
                PA = 2
                prima = PB + 1
            ElseIf Mid(cadenamail, PB, 1) = "$" And PA = 2 Then
                correo2 = Mid(cadenamail, prima, PB - prima)
                PA = 3
                prima1 = PB + 1
            End If
1421:       PB = PB + 1
        Loop Until PB > 50
        ' After the scan PB is 51, so correo3 runs from prima1 to the end. For "AAA$BB$C" padded
        ' to 50, CORREO1 is "AAA", correo2 is Mid(s, 5, 7 - 5) = "BB", and correo3 starts at
        ' position 8. With fewer than two "$", prima1 stays 0 and is set to 1, so correo3 is the
        ' whole field; a third "$" stays inside correo3.
        If prima1 = 0 Then prima1 = 1
        correo3 = Mid(cadenamail, prima1, PB - prima1)
        Text2.Text = Trim(CORREO1)
        Text72.Text = Trim(correo2)
        Text73.Text = Trim(correo3)

        ' Text3 joins columns 28-37 with 124-126. Text4 takes the 11-character field in columns
        ' 38-48, which is also the NUM_AFIL value of the movement query.
        Text3.Text = Mid(linea__990_24, 28, 10) + Mid(linea__990_24, 124, 3)
        Text4.Text = Mid(linea__990_24, 38, 11)

        'prompt pa bajas y reingresos

        List1.Items.Clear()

        ' List1 was emptied above, so when the database file is missing it stays empty instead of
        ' showing an earlier employee's movements.
        Dim cn As New ADODB.Connection
        Dim cs As ADODB.Recordset
        Dim cmd As ADODB.Command

        cs = New ADODB.Recordset
        cadenasua = RUTASUA & "sua.mdb"
        ' FileSystemObject is created late-bound. When sua.mdb is absent from the RUTASUA folder,
        ' the jump to 71 skips the query and the list.
        files2 = CreateObject("Scripting.FileSystemObject")
        If files2.FileExists(RUTASUA & "sua.mdb") Then GoTo 70

        GoTo 71

70:
        ' The Jet 4.0 provider opens the Access file. The two ? placeholders are filled by
        ' position in the order the parameters are appended, so REG_PATR must stay first and
        ' NUM_AFIL second.
        cn.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & cadenasua & "; Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        cmd = New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = "select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
        cmd.Parameters.Append(cmd.CreateParameter("REG_PATR", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, REGPAT))
        cmd.Parameters.Append(cmd.CreateParameter("NUM_AFIL", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Text4.Text))
        cs.Open(cmd, , 2, 3)

        'riesgo

        Do While Not (cs.EOF Or cs.BOF)
            ' The loop ends at once on an empty recordset, where EOF and BOF are both true. Null
            ' fields become empty strings. Numeric fields pass through Val and Str, and Trim
            ' removes the leading blank Str puts before positive numbers, so 7 becomes "7".
            If IsDBNull(cs.Fields("FEC_INIC").Value) Then FECINIC = "" Else FECINIC = cs.Fields("FEC_INIC").Value
            If IsDBNull(cs.Fields("TIP_MOVS").Value) Then TIPMOVS = "" Else TIPMOVS = cs.Fields("TIP_MOVS").Value
            If IsDBNull(cs.Fields("NUM_DIAS").Value) Then NUMDIAS = "" Else NUMDIAS = Trim(Str(Val(cs.Fields("NUM_DIAS").Value)))
            If IsDBNull(cs.Fields("SAL_MOVT").Value) Then SALMOVT = "" Else SALMOVT = Trim(Str(Val(cs.Fields("SAL_MOVT").Value)))
            If IsDBNull(cs.Fields("TIP_DES").Value) Then TIPDES = "" Else TIPDES = Trim(Str(Val(cs.Fields("TIP_DES").Value)))
            If IsDBNull(cs.Fields("VAL_DES").Value) Then VALDES = "" Else VALDES = Trim(Str(Val(cs.Fields("VAL_DES").Value)))
            If IsDBNull(cs.Fields("TIP_RIE").Value) Then TIPRIE = "" Else TIPRIE = cs.Fields("TIP_RIE").Value
            ' A day count of zero is shown blank.
            If NUMDIAS = "0" Then NUMDIAS = ""

            ' FECINIC and TIPMOVS are padded or cut to fixed widths so the List1 rows line up. The
            ' two-character TIPMOVS code is then replaced by its 15-character caption.
            FECINIC = Strings.Left(FECINIC & Space(10), 10)
            TIPMOVS = Strings.Left(TIPMOVS & Space(2), 2)
            If TIPMOVS = "15" Then TIPMOVS = Strings.Left("CRED.INFONAVIT" & Space(15), 15)
            If TIPMOVS = "01" Then TIPMOVS = Strings.Left("ALTA" & Space(15), 15)
            If TIPMOVS = "02" Then TIPMOVS = Strings.Left("BAJA" & Space(15), 15)
            If TIPMOVS = "07" Then TIPMOVS = Strings.Left("CAMBIO SALARIO" & Space(15), 15)
            If TIPMOVS = "08" Then TIPMOVS = Strings.Left("REINGRESO" & Space(15), 15)
            If TIPMOVS = "11" Then TIPMOVS = Strings.Left("FALTAS" & Space(15), 15)
            ' Code 12 gets the INCAPACIDAD caption only when TIP_RIE is filled; otherwise it stays
            ' "12" and the check before Add drops the row. A code with no caption, e.g. "03", is
            ' listed as its raw two characters.
            If TIPMOVS = "12" And TIPRIE <> "" Then TIPMOVS = Strings.Left("INCAPACIDAD" & Space(15), 15)
            If TIPMOVS = "13" Then TIPMOVS = Strings.Left("ISM" & Space(15), 15)
            If TIPMOVS = "00" Then TIPMOVS = Strings.Left("CARGA INICIAL" & Space(15), 15)
            If TIPMOVS = "16" Then TIPMOVS = Strings.Left("SUSP. DESCUENTO" & Space(15), 15)
            If TIPMOVS = "17" Then TIPMOVS = Strings.Left("REIN. DESCUENTO" & Space(15), 15)
            If TIPMOVS = "18" Then TIPMOVS = Strings.Left("MODIF.TIPO DESC" & Space(15), 15)
            If TIPMOVS = "19" Then TIPMOVS = Strings.Left("MODIF.VALOR DES" & Space(15), 15)
            If TIPMOVS = "20" Then TIPMOVS = Strings.Left("MODIF.NUM.CREDI" & Space(15), 15)

            ' NUMEROS fills NUMER from the amount in NUMERO and DCMA = 12, and that text becomes
            ' the salary column.
            NUMERO = Val(SALMOVT)
            DCMA = 12
            Call NUMEROS(NUMER, NUMERO, DCMA)
            SALARIO = NUMER
            ' VALOR is right-aligned in 12 columns, so "25" becomes ten blanks followed by "25". A
            ' discount value of "0" or a missing salary is shown as 12 blanks instead.
            VALOR = Strings.Right(Space(12) & VALDES, 12)
            NUMDIAS = Strings.Left(NUMDIAS & Space(4), 4)
            TIPDES = Strings.Left(TIPDES & Space(10), 10)
            If VALDES = "0" Then VALOR = "            "
            If SALMOVT = "" Then SALARIO = "            "

            ' Each row joins caption, date, days, salary, discount type and value with single
            ' spaces.
            If TIPMOVS <> "12" Then
                List1.Items.Add(TIPMOVS + " " + FECINIC + " " + NUMDIAS + " " + SALARIO + " " + TIPDES + " " + VALOR)
            End If
            cs.MoveNext()
        Loop
        ' Recordset and connection are closed after the loop; the open after label 70 and these
        ' closes run only when the database file exists.
        cs.Close()
        cn.Close()

71:
        ' Label 71 copies fixed slices of the 600-byte employee record into the text boxes. Each
        ' Mid start and length is the record layout, so moving a field means changing every slice
        ' that reads those columns.
        Text6.Text = Mid(linea__990_24, 161, 20)
        Text7.Text = Mid(linea__990_24, 49, 12)
        Text8.Text = Mid(linea__990_24, 73, 6)
        Text9.Text = Mid(linea__990_24, 277, 1)
        Text10.Text = Mid(linea__990_24, 294, 6)
        Text11.Text = Mid(linea__990_24, 61, 12)
        Text12.Text = Mid(linea__990_24, 300, 1)
        Text13.Text = Mid(linea__990_24, 301, 1)
        Text14.Text = Mid(linea__990_24, 79, 1)
        Text16.Text = Mid(linea__990_24, 260, 1)
        Text17.Text = Mid(linea__990_24, 275, 1)
        Text18.Text = Mid(linea__990_24, 80, 1)
        ' Column 80, also shown in Text18, picks the prompt of field 49: 0 for a fixed amount, 1
        ' for a percentage, 2 for minimum salaries and 3 for UMAS. Any other value leaves Label16
        ' as it was.
        If Mid(linea__990_24, 80, 1) = "0" Then
            Label16.Text = "49  Importe de la Cuota Fija a retener"
        End If
        If Mid(linea__990_24, 80, 1) = "1" Then
            Label16.Text = "49  Teclee Porcentaje a Retener"
        End If
        If Mid(linea__990_24, 80, 1) = "2" Then
            Label16.Text = "49  Teclee Salarios Minimos a Retener"
        End If
        If Mid(linea__990_24, 80, 1) = "3" Then
            Label16.Text = "49  Teclee UMAS a Retener"
        End If
        Text19.Text = Mid(linea__990_24, 81, 12)
        Text20.Text = Mid(linea__990_24, 181, 6)
        Text28.Text = Mid(linea__990_24, 408, 6)
        Text21.Text = Mid(linea__990_24, 93, 18)
        Text22.Text = Mid(linea__990_24, 400, 8)
        Text48.Text = Mid(linea__990_24, 142, 2)
        ' The employee's 2-character department code from columns 142-143 is the key for the
        ' department search that starts after label 3785.
        cadena = Strings.Left(Text48.Text, 2)

3785:   A = LOF(3) / 150
        PC99 = A
3786:   If A < 1 Then A = 1
        ' This is the same halving search as the employee lookup, run on file 3 over 150-byte
        ' records sorted by the code in columns 4-5. On a miss B2 is set, the jump skips Label43,
        ' and the label keeps its previous text.
        If A > LOF(3) / 150 Then
            B2 = 1
            GoTo 2748
        End If
        FileGet(3, cadenales, A, True)
        If PC99 < 0.01 Then
            B2 = 1
            GoTo 2748
        End If
        PC99 = PC99 / 2
        CLAVE = Mid(cadenales, 4, 2)
        CIA2 = Mid(cadenales, 4, 2)
        If CLAVE > cadena Then
            A = Int(A - PC99 + 0.5)
            GoTo 3786
        End If
        If CLAVE < cadena Then
            A = Int(A + PC99 + 0.5)
            GoTo 3786
        End If
        ' A match shows 30 characters of the department name, from columns 12-41; Combo6 later
        ' shows 40 characters from the same column.
        Label43.Text = Mid(cadenales, 12, 30)

2748:
        ' Label 2748 fills the remaining boxes from the employee record. Text47 and Text57-Text59
        ' (columns 423-426) and Text60 (columns 427-431) also drive the combo preselection after
        ' label 4002.
        Text23.Text = Mid(linea__990_24, 5, 1)
        Text24.Text = Mid(linea__990_24, 117, 6)
        Text25.Text = Mid(linea__990_24, 302, 10) + Mid(linea__990_24, 385, 10)
        Text15.Text = Mid(linea__990_24, 395, 5)
        Text26.Text = Mid(linea__990_24, 157, 2)
        Text27.Text = Mid(linea__990_24, 159, 2)
        Text30.Text = Mid(linea__990_24, 422, 1)
        Text31.Text = Mid(linea__990_24, 187, 8)
        Text32.Text = Mid(linea__990_24, 203, 8)
        Text33.Text = Mid(linea__990_24, 195, 8)
        Text34.Text = Mid(linea__990_24, 149, 8)
        Text35.Text = Mid(linea__990_24, 211, 8)
        Text36.Text = Mid(linea__990_24, 219, 8)
        Text37.Text = Mid(linea__990_24, 227, 8)
        Text38.Text = Mid(linea__990_24, 235, 8)
        Text39.Text = Mid(linea__990_24, 243, 8)
        Text40.Text = Mid(linea__990_24, 251, 8)
        Text41.Text = Mid(linea__990_24, 312, 8)
        Text44.Text = Mid(linea__990_24, 320, 8)
        Text45.Text = Mid(linea__990_24, 328, 8)
        Text46.Text = Mid(linea__990_24, 336, 8)
        Text49.Text = Mid(linea__990_24, 344, 8)
        Text50.Text = Mid(linea__990_24, 352, 8)
        Text51.Text = Mid(linea__990_24, 360, 8)
        Text52.Text = Mid(linea__990_24, 368, 8)
        Text53.Text = Mid(linea__990_24, 376, 2)
        Text54.Text = Mid(linea__990_24, 378, 2)
        Text55.Text = Mid(linea__990_24, 380, 2)
        Text56.Text = Mid(linea__990_24, 382, 2)
        Text5.Text = Mid(linea__990_24, 384, 1)
        TEXT29.Text = Mid(linea__990_24, 414, 8)

        Text47.Text = Mid(linea__990_24, 423, 1)
        Text57.Text = Mid(linea__990_24, 424, 1)
        Text58.Text = Mid(linea__990_24, 425, 1)
        Text59.Text = Mid(linea__990_24, 426, 1)
        Text60.Text = Mid(linea__990_24, 427, 5)
        Text61.Text = Mid(linea__990_24, 432, 2)
        Text62.Text = Mid(linea__990_24, 434, 2)
        Text63.Text = Mid(linea__990_24, 436, 1)
        Text64.Text = Mid(linea__990_24, 437, 35)
        Text65.Text = Mid(linea__990_24, 472, 8)
        Text66.Text = Mid(linea__990_24, 480, 6)
        Text67.Text = Mid(linea__990_24, 486, 6)

        Text69.Text = Mid(linea__990_24, 286, 8) 'imss
        Text70.Text = Mid(linea__990_24, 278, 6)
        TextBox1.Text = Mid(linea__990_24, 111, 2)
        Text71.Text = Mid(linea__990_24, 501, 5)
        Text74.Text = Mid(linea__990_24, 519, 5)

        ' FileClose() with no number closes both the employee and department files before RECORD1
        ' and RECORD2 are rewritten.
        FileClose()
        ' Writing CAMBIOS1 and the shown record number makes the next load of this form resume at
        ' this record through the CAMBIOS1 branch, without a key search.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "CAMBIOS1")
        FileClose()
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, PC)
        FileClose()

        ' PC121 chooses the box that gets focus. A value of 0 puts the cursor at the start of
        ' Text2 without selecting; each other listed value N focuses the box numbered N and
        ' selects all its text. Values with no branch, such as 1, 30, 43 or 47, leave focus where
        ' it is.
        If PC121 = 0 Then
            Text2.Focus()
            Text2.SelectionStart = 0
        End If
        If PC121 = 2 Then
            Text2.Focus()
            Text2.SelectionStart = 0 : Text2.SelectionLength = Len(Text2.Text)
        End If
        If PC121 = 3 Then
            Text3.Focus()
            Text3.SelectionStart = 0 : Text3.SelectionLength = Len(Text3.Text)
        End If
        If PC121 = 4 Then
            Text4.Focus()
            Text4.SelectionStart = 0 : Text4.SelectionLength = Len(Text4.Text)
        End If
        If PC121 = 5 Then
            Text5.Focus()
            Text5.SelectionStart = 0 : Text5.SelectionLength = Len(Text5.Text)
        End If
        If PC121 = 6 Then
            Text6.Focus()
            Text6.SelectionStart = 0 : Text6.SelectionLength = Len(Text6.Text)
        End If
        If PC121 = 7 Then
            Text7.Focus()
            Text7.SelectionStart = 0 : Text7.SelectionLength = Len(Text7.Text)
        End If
        If PC121 = 8 Then
            Text8.Focus()
            Text8.SelectionStart = 0 : Text8.SelectionLength = Len(Text8.Text)
        End If
        If PC121 = 9 Then
            Text9.Focus()
            Text9.SelectionStart = 0 : Text9.SelectionLength = Len(Text9.Text)
        End If
        If PC121 = 10 Then
            Text10.Focus()
            Text10.SelectionStart = 0 : Text10.SelectionLength = Len(Text10.Text)
        End If
        If PC121 = 11 Then
            Text11.Focus()
            Text11.SelectionStart = 0 : Text11.SelectionLength = Len(Text11.Text)
        End If
        If PC121 = 12 Then
            Text12.Focus()
            Text12.SelectionStart = 0 : Text12.SelectionLength = Len(Text12.Text)
        End If
        If PC121 = 13 Then
            Text13.Focus()
            Text13.SelectionStart = 0 : Text13.SelectionLength = Len(Text13.Text)
        End If
        If PC121 = 14 Then
            Text14.Focus()
            Text14.SelectionStart = 0 : Text14.SelectionLength = Len(Text14.Text)
        End If
        If PC121 = 15 Then
            Text15.Focus()
            Text15.SelectionStart = 0 : Text15.SelectionLength = Len(Text15.Text)
        End If
        If PC121 = 16 Then
            Text16.Focus()
            Text16.SelectionStart = 0 : Text16.SelectionLength = Len(Text16.Text)
        End If
        If PC121 = 17 Then
            Text17.Focus()
            Text17.SelectionStart = 0 : Text17.SelectionLength = Len(Text17.Text)
        End If
        If PC121 = 18 Then
            Text18.Focus()
            Text18.SelectionStart = 0 : Text18.SelectionLength = Len(Text18.Text)
        End If
        If PC121 = 19 Then
            Text19.Focus()
            Text19.SelectionStart = 0 : Text19.SelectionLength = Len(Text19.Text)
        End If
        If PC121 = 20 Then
            Text20.Focus()
            Text20.SelectionStart = 0 : Text20.SelectionLength = Len(Text20.Text)
        End If
        If PC121 = 21 Then
            Text21.Focus()
            Text21.SelectionStart = 0 : Text21.SelectionLength = Len(Text21.Text)
        End If
        If PC121 = 22 Then
            Text22.Focus()
            Text22.SelectionStart = 0 : Text22.SelectionLength = Len(Text22.Text)
        End If
        If PC121 = 23 Then
            Text23.Focus()
            Text23.SelectionStart = 0 : Text23.SelectionLength = Len(Text23.Text)
        End If
        If PC121 = 24 Then
            Text24.Focus()
            Text24.SelectionStart = 0 : Text24.SelectionLength = Len(Text24.Text)
        End If
        If PC121 = 25 Then
            Text25.Focus()
            Text25.SelectionStart = 0 : Text25.SelectionLength = Len(Text25.Text)
        End If
        If PC121 = 26 Then
            Text26.Focus()
            Text26.SelectionStart = 0 : Text26.SelectionLength = Len(Text26.Text)
        End If
        If PC121 = 27 Then
            Text27.Focus()
            Text27.SelectionStart = 0 : Text27.SelectionLength = Len(Text27.Text)
        End If
        If PC121 = 28 Then
            Text28.Focus()
            Text28.SelectionStart = 0 : Text28.SelectionLength = Len(Text28.Text)
        End If
        If PC121 = 29 Then
            TEXT29.Focus()
            TEXT29.SelectionStart = 0 : TEXT29.SelectionLength = Len(TEXT29.Text)
        End If
        If PC121 = 31 Then
            Text31.Focus()
            Text31.SelectionStart = 0 : Text31.SelectionLength = Len(Text31.Text)
        End If
        If PC121 = 32 Then
            Text32.Focus()
            Text32.SelectionStart = 0 : Text32.SelectionLength = Len(Text32.Text)
        End If
        If PC121 = 33 Then
            Text33.Focus()
            Text33.SelectionStart = 0 : Text33.SelectionLength = Len(Text33.Text)
        End If
        If PC121 = 34 Then
            Text34.Focus()
            Text34.SelectionStart = 0 : Text34.SelectionLength = Len(Text34.Text)
        End If
        If PC121 = 35 Then
            Text35.Focus()
            Text35.SelectionStart = 0 : Text35.SelectionLength = Len(Text35.Text)
        End If
        If PC121 = 36 Then
            Text36.Focus()
            Text36.SelectionStart = 0 : Text36.SelectionLength = Len(Text36.Text)
        End If
        If PC121 = 37 Then
            Text37.Focus()
            Text37.SelectionStart = 0 : Text37.SelectionLength = Len(Text37.Text)
        End If
        If PC121 = 38 Then
            Text38.Focus()
            Text38.SelectionStart = 0 : Text38.SelectionLength = Len(Text38.Text)
        End If
        If PC121 = 39 Then
            Text39.Focus()
            Text39.SelectionStart = 0 : Text39.SelectionLength = Len(Text39.Text)
        End If
        If PC121 = 40 Then
            Text40.Focus()
            Text40.SelectionStart = 0 : Text40.SelectionLength = Len(Text40.Text)
        End If
        If PC121 = 41 Then
            Text41.Focus()
            Text41.SelectionStart = 0 : Text41.SelectionLength = Len(Text41.Text)
        End If
        If PC121 = 42 Then
            Text42.Focus()
            Text42.SelectionStart = 0 : Text42.SelectionLength = Len(Text42.Text)
        End If
        If PC121 = 44 Then
            Text44.Focus()
            Text44.SelectionStart = 0 : Text44.SelectionLength = Len(Text44.Text)
        End If
        If PC121 = 45 Then
            Text45.Focus()
            Text45.SelectionStart = 0 : Text45.SelectionLength = Len(Text45.Text)
        End If
        If PC121 = 46 Then
            Text46.Focus()
            Text46.SelectionStart = 0 : Text46.SelectionLength = Len(Text46.Text)
        End If
        If PC121 = 48 Then
            Text48.Focus()
            Text48.SelectionStart = 0 : Text48.SelectionLength = Len(Text48.Text)
        End If

        If PC121 = 50 Then
            Text50.Focus()
            Text50.SelectionStart = 0 : Text50.SelectionLength = Len(Text50.Text)
        End If
        If PC121 = 51 Then
            Text51.Focus()
            Text51.SelectionStart = 0 : Text51.SelectionLength = Len(Text51.Text)
        End If
        If PC121 = 52 Then
            Text52.Focus()
            Text52.SelectionStart = 0 : Text52.SelectionLength = Len(Text52.Text)
        End If
        If PC121 = 53 Then
            Text53.Focus()
            Text53.SelectionStart = 0 : Text53.SelectionLength = Len(Text53.Text)
        End If
        If PC121 = 54 Then
            Text54.Focus()
            Text54.SelectionStart = 0 : Text54.SelectionLength = Len(Text54.Text)
        End If
        If PC121 = 55 Then
            Text55.Focus()
            Text55.SelectionStart = 0 : Text55.SelectionLength = Len(Text55.Text)
        End If
        If PC121 = 56 Then
            Text56.Focus()
            Text56.SelectionStart = 0 : Text56.SelectionLength = Len(Text56.Text)
        End If
        If PC121 = 57 Then
            Text57.Focus()
            Text57.SelectionStart = 0 : Text57.SelectionLength = Len(Text57.Text)
        End If

        If PC121 = 58 Then
            Text58.Focus()
            Text58.SelectionStart = 0 : Text58.SelectionLength = Len(Text58.Text)
        End If
        If PC121 = 59 Then
            Text59.Focus()
            Text59.SelectionStart = 0 : Text59.SelectionLength = Len(Text59.Text)
        End If
        If PC121 = 60 Then
            Text60.Focus()
            Text60.SelectionStart = 0 : Text60.SelectionLength = Len(Text60.Text)
        End If
        If PC121 = 63 Then
            Text63.Focus()
            Text63.SelectionStart = 0 : Text63.SelectionLength = Len(Text63.Text)
        End If
        If PC121 = 64 Then
            Text64.Focus()
            Text64.SelectionStart = 0 : Text64.SelectionLength = Len(Text64.Text)
        End If
        If PC121 = 65 Then
            Text65.Focus()
            Text65.SelectionStart = 0 : Text65.SelectionLength = Len(Text65.Text)
        End If
        If PC121 = 69 Then
            Text69.Focus()
            Text69.SelectionStart = 0 : Text69.SelectionLength = Len(Text69.Text)
        End If
        If PC121 = 70 Then
            Text70.Focus()
            Text70.SelectionStart = 0 : Text70.SelectionLength = Len(Text70.Text)
        End If
        If PC121 = 71 Then
            Text71.Focus()
            Text71.SelectionStart = 0 : Text71.SelectionLength = Len(Text71.Text)
        End If
        If PC121 = 72 Then
            Text72.Focus()
            Text72.SelectionStart = 0 : Text72.SelectionLength = Len(Text72.Text)
        End If
        If PC121 = 74 Then
            Text74.Focus()
            Text74.SelectionStart = 0 : Text74.SelectionLength = Len(Text74.Text)
        End If
4000:
        ' Label 4000 is reached after a normal load and from the early exits for new entry, no
        ' departments and key not found. Only mode "0" clears the boxes.
        If NOMDIR = "0" Then GoTo 4001 Else GoTo 4002

4001:
        ' New-entry mode empties Text1 through Text65 and puts the cursor in Text1 for the new
        ' key.
        Text1.Text = ""
        Text2.Text = ""
        Text3.Text = ""
        Text4.Text = ""
        Text5.Text = ""
        Text6.Text = ""
        Text7.Text = ""
        Text8.Text = ""
        Text9.Text = ""
        Text10.Text = ""
        Text11.Text = ""
        Text12.Text = ""
        Text13.Text = ""
        Text14.Text = ""
        Text15.Text = ""
        Text16.Text = ""
        Text17.Text = ""
        Text18.Text = ""
        Text19.Text = ""
        Text20.Text = ""
        Text21.Text = ""
        Text22.Text = ""
        Text23.Text = ""
        Text24.Text = ""
        Text25.Text = ""
        Text26.Text = ""
        Text27.Text = ""
        Text28.Text = ""
        TEXT29.Text = ""
        Text30.Text = ""
        Text31.Text = ""
        Text32.Text = ""
        Text33.Text = ""
        Text34.Text = ""
        Text35.Text = ""
        Text36.Text = ""
        Text37.Text = ""
        Text38.Text = ""
        Text39.Text = ""
        Text40.Text = ""
        Text41.Text = ""
        Text42.Text = ""
        Text43.Text = ""
        Text44.Text = ""
        Text45.Text = ""
        Text46.Text = ""
        Text47.Text = ""
        Text48.Text = ""
        Text49.Text = ""
        Text50.Text = ""
        Text51.Text = ""
        Text52.Text = ""
        Text53.Text = ""
        Text54.Text = ""
        Text55.Text = ""
        Text56.Text = ""
        Text57.Text = ""
        Text58.Text = ""
        Text59.Text = ""
        Text60.Text = ""
        Text61.Text = ""
        Text62.Text = ""
        Text63.Text = ""
        Text64.Text = ""
        Text65.Text = ""

        Text1.Focus()
        Text1.SelectionStart = 0 : Text1.SelectionLength = Len(Text1.Text)
4002:
        ' Closes any file still open from the early exits, such as the employee and department
        ' files left open when the key search fails.
        FileClose()

        ' Combo1 is rebuilt on every load. Each item begins with a 3-digit code that is matched
        ' below against the trimmed Text60.
        Combo1.Items.Clear()

        Combo1.Items.Add("002 BANAMEX")
        Combo1.Items.Add("006 BANCOMEXT")
        Combo1.Items.Add("009 BANOBRAS")
        Combo1.Items.Add("012 BBVA BANCOMER")
        Combo1.Items.Add("014 SANTANDER")
        Combo1.Items.Add("019 BANJERCITO")
        Combo1.Items.Add("021 HSBC")
        Combo1.Items.Add("030 BAJIO")
        Combo1.Items.Add("036 INBURSA")
        Combo1.Items.Add("044 SCOTIABANK")
        Combo1.Items.Add("058 BANREGIO")
        Combo1.Items.Add("072 BANORTE")
        Combo1.Items.Add("103 AMERICAN EXPRESS")
        Combo1.Items.Add("127 AZTECA")
        Combo1.Items.Add("131 BANCO FAMSA")
        Combo1.Items.Add("134 WAL-MART")
        Combo1.Items.Add("135 NAFIN")
        Combo1.Items.Add("136 INTERBANCO")
        Combo1.Items.Add("137 BANCOPPEL")


        ' Text60 is trimmed before comparing, so a stored "012" followed by blanks still selects
        ' its entry. A code missing from the list leaves Combo1.Text unchanged, and an empty code
        ' clears it.
        If Trim(Text60.Text) = "002" Then Combo1.Text = "002 BANAMEX"
        If Trim(Text60.Text) = "006" Then Combo1.Text = "006 BANCOMEXT"
        If Trim(Text60.Text) = "009" Then Combo1.Text = "009 BANOBRAS"
        If Trim(Text60.Text) = "012" Then Combo1.Text = "012 BBVA BANCOMER"
        If Trim(Text60.Text) = "014" Then Combo1.Text = "014 SANTANDER"
        If Trim(Text60.Text) = "019" Then Combo1.Text = "019 BANJERCITO"
        If Trim(Text60.Text) = "021" Then Combo1.Text = "021 HSBC"
        If Trim(Text60.Text) = "030" Then Combo1.Text = "030 BAJIO"
        If Trim(Text60.Text) = "036" Then Combo1.Text = "036 INBURSA"
        If Trim(Text60.Text) = "044" Then Combo1.Text = "044 SCOTIABANK"
        If Trim(Text60.Text) = "058" Then Combo1.Text = "058 BANREGIO"
        If Trim(Text60.Text) = "072" Then Combo1.Text = "072 BANORTE"
        If Trim(Text60.Text) = "103" Then Combo1.Text = "103 AMERICAN EXPRESS"
        If Trim(Text60.Text) = "127" Then Combo1.Text = "127 AZTECA"
        If Trim(Text60.Text) = "131" Then Combo1.Text = "131 BANCO FAMSA"
        If Trim(Text60.Text) = "134" Then Combo1.Text = "134 WAL-MART"
        If Trim(Text60.Text) = "135" Then Combo1.Text = "135 NAFIN"
        If Trim(Text60.Text) = "136" Then Combo1.Text = "136 INTERBANCO"
        If Trim(Text60.Text) = "137" Then Combo1.Text = "137 BANCOPPEL"
        If Trim(Text60.Text) = "" Then Combo1.Text = ""


        ' Combo2 through Combo5 follow the same pattern: a fixed list whose items start with a
        ' one-digit code. They are preselected from Text47, Text57, Text58 and Text59
        ' respectively, and an unmatched or empty code sets no text.
        Combo2.Items.Clear()
        Combo2.Items.Add("2 Sueldos")
        Combo2.Items.Add("3 Jubilados")
        Combo2.Items.Add("4 Pensionados")
        Combo2.Items.Add("5 Asimilados Soc.Cooperativas")
        Combo2.Items.Add("6 Asimilados Soc.Civiles")
        Combo2.Items.Add("7 Asimilados Miembro.Concejos")
        Combo2.Items.Add("8 Asimilados Comisionistas")
        Combo2.Items.Add("9 Asimilados Honorarios")

        If Trim(Text47.Text) = "2" Then Combo2.Text = "2 Sueldos"
        If Trim(Text47.Text) = "3" Then Combo2.Text = "3 Jubilados"
        If Trim(Text47.Text) = "4" Then Combo2.Text = "4 Pensionados"
        If Trim(Text47.Text) = "5" Then Combo2.Text = "5 Asimilados Soc.Cooperativas"
        If Trim(Text47.Text) = "6" Then Combo2.Text = "6 Asimilados Soc.Civiles"
        If Trim(Text47.Text) = "7" Then Combo2.Text = "7 Asimilados Miembro.Concejos"
        If Trim(Text47.Text) = "8" Then Combo2.Text = "8 Asimilados Comisionistas"
        If Trim(Text47.Text) = "9" Then Combo2.Text = "9 Asimilados Honorarios"

        Combo3.Items.Clear()

        Combo3.Items.Add("1 Tiempo Indeterminado")
        Combo3.Items.Add("2 Obra Terminada")
        Combo3.Items.Add("3 Tiempo Determinado")
        Combo3.Items.Add("4 Temporada")
        Combo3.Items.Add("5 Sujeto a Prueba")
        Combo3.Items.Add("6 Capacitacion Inicial")
        Combo3.Items.Add("7 Hora Laborada")
        Combo3.Items.Add("8 Comision Laboral")
        Combo3.Items.Add("9 No Relacion de Trabajo")

        If Trim(Text57.Text) = "1" Then Combo3.Text = "1 Tiempo Indeterminado"
        If Trim(Text57.Text) = "2" Then Combo3.Text = "2 Obra Terminada"
        If Trim(Text57.Text) = "3" Then Combo3.Text = "3 Tiempo Determinado"
        If Trim(Text57.Text) = "4" Then Combo3.Text = "4 Temporada"
        If Trim(Text57.Text) = "5" Then Combo3.Text = "5 Sujeto a Prueba"
        If Trim(Text57.Text) = "6" Then Combo3.Text = "6 Capacitacion Inicial"
        If Trim(Text57.Text) = "7" Then Combo3.Text = "7 Hora Laborada"
        If Trim(Text57.Text) = "8" Then Combo3.Text = "8 Comision Laboral"
        If Trim(Text57.Text) = "9" Then Combo3.Text = "9 No Relacion de Trabajo"

        Combo4.Items.Clear()

        Combo4.Items.Add("1 Diurna")
        Combo4.Items.Add("2 Nocturna")
        Combo4.Items.Add("3 Mixta")
        Combo4.Items.Add("4 Por Hora")
        Combo4.Items.Add("5 Reducida")
        Combo4.Items.Add("6 Continuada")
        Combo4.Items.Add("7 Partida")
        Combo4.Items.Add("8 Por Turnos")

        If Trim(Text58.Text) = "1" Then Combo4.Text = "1 Diurna"
        If Trim(Text58.Text) = "2" Then Combo4.Text = "2 Nocturna"
        If Trim(Text58.Text) = "3" Then Combo4.Text = "3 Mixta"
        If Trim(Text58.Text) = "4" Then Combo4.Text = "4 Por Hora"
        If Trim(Text58.Text) = "5" Then Combo4.Text = "5 Reducida"
        If Trim(Text58.Text) = "6" Then Combo4.Text = "6 Continuada"
        If Trim(Text58.Text) = "7" Then Combo4.Text = "7 Partida"
        If Trim(Text58.Text) = "8" Then Combo4.Text = "8 Por Turnos"

        Combo5.Items.Clear()

        Combo5.Items.Add("1 Clase I")
        Combo5.Items.Add("2 Clase II")
        Combo5.Items.Add("3 Clase III")
        Combo5.Items.Add("4 Clase IV")
        Combo5.Items.Add("5 Clase V")

        If Trim(Text59.Text) = "1" Then Combo5.Text = "1 Clase I"
        If Trim(Text59.Text) = "2" Then Combo5.Text = "2 Clase II"
        If Trim(Text59.Text) = "3" Then Combo5.Text = "3 Clase III"
        If Trim(Text59.Text) = "4" Then Combo5.Text = "4 Clase IV"
        If Trim(Text59.Text) = "5" Then Combo5.Text = "5 Clase V"

        Combo6.Items.Clear()

        ' File 3 was closed by the earlier FileClose calls, so MSTDEP is reopened here for a
        ' straight scan of every department record in file order.
        FileOpen(3, La400.Text & "MSTDEP" & CIA & ".TXT", OpenMode.Random, , , 150)

        ' Ic walks from record 1 to the record count. When it passes the end, FileClose() closes
        ' all files and the method ends at 5000; both statements after Then belong to the
        ' single-line If.
        Ic = 1
122:    If Ic > LOF(3) / 150 Then FileClose() : GoTo 5000
        FileGet(3, cadenales, Ic, True)
        ' Every department is added as its 2-character code, a space and the 40-character name
        ' from columns 12-51. The one whose code equals the trimmed Text48 also becomes
        ' Combo6.Text, so code "03" shows as "03 " followed by its name.
        If Trim(Text48.Text) = Mid(cadenales, 4, 2) Then
            Combo6.Text = Mid(cadenales, 4, 2) & " " & Mid(cadenales, 12, 40)
        End If
        Combo6.Items.Add(Mid(cadenales, 4, 2) & " " & Mid(cadenales, 12, 40))
        Ic = Ic + 1
        GoTo 122

5000:

    End Sub

End Class
