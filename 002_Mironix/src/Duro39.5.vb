' Copies payroll records from a period file into a fresh NOMAS<company>.TXT. A record is copied
' only when its date falls between the two dates typed in Combo1 and Combo2 and it passes a
' department, payroll-key or department-group filter. The keypress handlers move focus from field
' to field, and on Enter they check the department and the dates. recibos does the copy. It reads
' its settings from text files under the La400.Text path and from MCIA.TXT in the current
' directory, and it uses file numbers 1 to 4. A FileClose with no argument closes every open file.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro39
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The list and these three labels are cleared at the start of every recibos run.
    ''' </summary>
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents List1 As System.Windows.Forms.ListBox

	''' <summary>
	''' Control moves by GoTo. BUSCADEP sets a flag in Dep, and uses it to return either to LOOPEO
	''' (group mode) or to BUSCADEPARTAMENTO (single department). The record loop always leaves
	''' through SALIR, which closes all files.
	''' </summary>
	Private Sub recibos()
		If Text3.Text = "" Then
			Text3.Text = "00"
        End If
        Dim I, m, Lenght As Double
		Dim MD, Solicita, SIGNO As String

		' FECHAS leaves Lenght at 0 for a valid date. Any other value stops the run before any
		' file is opened.
		FECHAS((Combo1.Text), Lenght)
		If Lenght = 0 Then
		Else
			MsgBox("La fecha esta incorrecta")
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
			Exit Sub
		End If
		FECHAS((Combo2.Text), Lenght)
		If Lenght = 0 Then
		Else
			MsgBox("La fecha esta incorrecta")
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
			Exit Sub
		End If

		List1.Items.Clear()
		label7.Text = ""
		Label8.Text = ""
		Label9.Text = ""

		Dim INDICES, ENCAB1, MENSA, codotor, MCIA As String
		Dim NOMI As String
		Dim hSTRUCDES, hSTRUCPER As String
        Dim HEXENT, ss As Double
		Dim Vec() As String
        Dim J, Cont5, Cont6, Cont7, gu58 As Double
        Dim fecha, ffec, MX As Double
        Dim CTA, Cuenta, Cont, ban, estado, Dep, RegDep As Double
        Dim a0, Gra As Double
		Dim AGUI As String
        Dim MN4, STRUCDES2, STRUCDES3, STRUCDES4, STRUCDES5, STRUCDES6 As String
        Dim STRUCPER1, STRUCPER2, STRUCPER3, STRUCPER4, STRUCPER5, STRUCPER6 As String
        Dim STRUCPER7, STRUCPER8, STRUCPER9 As String
        Dim PESOMAS, PESOPAG, FILEMSTDEP, PER7CON, Ptrap, DECRE As String
        Dim Departamento, DEPTO, NOMINA, CLAVE, NOMDEP As String
        Dim Zi, Zf, NOMBARR, Rep, Rep2 As String
        Dim ee, v, w, y, z, b, U, T, X, P3 As String
        Dim P9, p8, p7, P6, P5, p4 As String
        Dim a, AA, Mv1, Mv2, MVND1, mvND7, MvnX, MVNXCAS, MVDESX, TRASLADO As String
        Dim MVNX2, MVNX3, MVNX4, MVNX6 As String
        Dim AAA, AAB, AAC, AAD, AAE, AAF, AAG As String
        Dim STRUCTDES, HHH7, STRUCTDES7, STRUCTDES8, STRUCTDES9, hhh, HHHf As String
        Dim IVA, ffec2, fecha2, Mid2 As String
		ENCAB1 = New String(" ", 600)
		AGUI = New String(" ", 600)
		INDICES = New String(" ", 150)
		NOMI = New String(" ", 600)
		hSTRUCPER = New String(" ", 72)
		hSTRUCDES = New String(" ", 72)
        MENSA = New String(" ", 325)

		'EL GRUPO DE EMPLEADOS 0 = EMPLEADOS DE NOMINA    1 = PENSIONADOS
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		' The ss value read here picks the filter mode. A value of 0 uses the key in Text3/Text4.
		' Any other value allows the department-group filter from Text2.
		Input(1, ss)
        FileClose(1)

        'ESTE ARCHIVO CONTIENE LA ENTRADA AL PROGRAMA MIRONIX
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXENT)
        FileClose(1)

		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, MCIA)
		FileClose(1)

		' Only record 1 of the 72-byte deduction and perception headers is read. Each field is 9
		' characters long, and the fields start every 12 characters: 1, 13, 25 and so on up to 61.
		FileOpen(1, La400.Text & "DEDUCA" & MCIA & ".TXT", OpenMode.Random, , , 72)
		FileGet(1, hSTRUCDES, 1, True)
        FileClose()
        MN4 = Mid(hSTRUCDES, 1, 9)
        STRUCDES2 = Mid(hSTRUCDES, 13, 9)
        STRUCDES3 = Mid(hSTRUCDES, 25, 9)
        STRUCDES4 = Mid(hSTRUCDES, 37, 9)
        STRUCDES5 = Mid(hSTRUCDES, 49, 9)
        STRUCDES6 = Mid(hSTRUCDES, 61, 9)
        FileClose(1)

        FileOpen(1, La400.Text & "PERCEA" & MCIA & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, hSTRUCPER, 1, True)
        FileClose()
        STRUCPER1 = Mid(hSTRUCPER, 1, 9)
        STRUCPER2 = Mid(hSTRUCPER, 13, 9)
        STRUCPER3 = Mid(hSTRUCPER, 25, 9)
        STRUCPER4 = Mid(hSTRUCPER, 37, 9)
        STRUCPER5 = Mid(hSTRUCPER, 49, 9)
        STRUCPER6 = Mid(hSTRUCPER, 61, 9)
        FileClose(1)

		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, MCIA)
		FileClose(1)

		I = 1
        ReDim Vec(100)

		FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
		' If Solicita is "S", each record's T field counts toward its total. Any other value
		' zeroes that field.
		Input(1, Solicita)
		FileClose(1)

		' Only the first 255 characters of the company record are used. Three 15-character fields
		' start at positions 58, 86 and 114, and MD is then cut to its first 40 characters.
		FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
		FileGet(1, MENSA, 1, True)
        MD = Strings.Left(MENSA, 255)
        FileClose(1)
        PESOMAS = Mid(MD, 58, 15)
        PESOPAG = Mid(MD, 86, 15)
        FILEMSTDEP = Mid(MD, 114, 15)
        MD = Mid(MD, 1, 40)
        FileClose(1)
        PER7CON = "0000000000"
		' The last two characters of Ptrap choose the period file, NOMxx<company>.TXT, which is
		' opened at PASO.
		FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
		Input(1, Ptrap)
		FileClose(1)
		FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
		' File 4 holds the 150-byte department records that BUSCADEP scans.
		FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
		If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
		DECRE = Strings.Right(" " & Combo3.Text, 1)

		' In group mode, a two-digit Text2 department sends BUSCADEP off to collect matching codes
		' into Vec. This jump skips the NOMINA assignment, so NOMINA stays unset. An unset string
		' compares equal to "" in VB, so LOOPEO goes straight on to PASO.
		If ss = 0 Then 'empl/nomina
		Else 'empleados pensionados
            Departamento = Text2.Text
            If Departamento = "" Then
            Else
                Departamento = Strings.Right("00" & Departamento, 2)
                RegDep = 1
                Dep = 1
                GoTo BUSCADEP
            End If
		End If

        ' The key is the zero-padded department from Text3 followed by Text4. For example, "5" and
        ' "123" give "05123".
        NOMINA = Strings.Right("00" & Text3.Text, 2) & Text4.Text

LOOPEO:
        If NOMINA = "" Then
            GoTo PASO
        End If
        Cuenta = 0
        Cont = 0
        ban = 1
        estado = 1
        DEPTO = Strings.Left(NOMINA, 2)
        DEPTO = Strings.Right("00" & DEPTO, 2)
        ' Department 00 skips the lookup. Later, only the part of the key after the first two
        ' characters is compared.
        If DEPTO = "00" Then
            GoTo PASO
        End If
        ' Dep = 2 makes BUSCADEP return to BUSCADEPARTAMENTO. That label ends the run with a
        ' message when CTA = 1, meaning the code was not found.
        RegDep = 1
        Dep = 2
        GoTo BUSCADEP

BUSCADEPARTAMENTO:
        If CTA = 1 Then
            CTA = 0
            MsgBox("El Departamento no existe.")
            GoTo SALIR
        End If

PASO:
        Zi = Combo1.Text
        Zf = Combo2.Text
        NOMBARR = "NOM" & Strings.Right(Ptrap, 2) & MCIA & ".TXT"

        FileOpen(3, La400.Text & NOMBARR, OpenMode.Random, , , 600)

        J = 1
        ' If the period file is empty, every file is closed and the previous NOMAS file is left as
        ' it was.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo FIN
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' Opening the file in Random mode creates it if it is missing, so the Kill below always
        ' has a file to delete. The file is then reopened empty.
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        FileClose(1)

        Kill(La400.Text & "NOMAS" & MCIA & ".TXT")

        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        ' gu58 holds the next output record number. Cont7 counts accepted records, including those
        ' that are later skipped because of flag 9.
        Cont6 = 1
        Cont5 = 0
        estado = 1
        ban = 1
        gu58 = 1
        Rep = "######.##"
        Rep2 = "#####.##"
        ' Reorders a DDMMYY date to YYMMDD so that plain string comparison follows date order. For
        ' example, 150324 becomes 240315.
        Zi = Strings.Right(Zi, 2) & Mid(Zi, 3, 2) & Strings.Left(Zi, 2)
        Zf = Strings.Right(Zf, 2) & Mid(Zf, 3, 2) & Strings.Left(Zf, 2)

        Do
            ' This is the only way out of the loop. Once J passes the last record, control jumps
            ' to SALIR.
            If J > LOF(3) / 600 Then
                gu58 = 1
                GoTo SALIR
            End If
            FileGet(3, NOMI, J, True)
            ee = NOMI
            STRUCPER8 = Mid(ee, 26, 8)
            P3 = Mid(ee, 481, 8)
            v = Mid(ee, 36, 11)
            w = Mid(ee, 48, 11)
            y = Mid(ee, 60, 11)
            z = Mid(ee, 72, 11)
            b = Mid(ee, 156, 11)
            U = Mid(ee, 108, 11)
            T = Mid(ee, 84, 11)
            X = Mid(ee, 96, 11)
            P9 = SIGNO & Mid(ee, 501, 8)
            p8 = SIGNO & Mid(ee, 509, 8)
            p7 = SIGNO & Mid(ee, 517, 8)
            P6 = SIGNO & Mid(ee, 525, 8)
            P5 = SIGNO & Mid(ee, 533, 8)
            p4 = SIGNO & Mid(ee, 541, 8)
            a = Mid(ee, 222, 11)
            AA = Mid(ee, 234, 11)
            Mv1 = Mid(ee, 246, 11)
            Mv2 = Mid(ee, 438, 11)
            MVND1 = Mid(ee, 258, 11)
            mvND7 = Mid(ee, 270, 11)
            MvnX = SIGNO & Mid(ee, 281, 8)
            MVNXCAS = SIGNO & "     .00"
            MVDESX = Mid(ee, 180, 11)
            TRASLADO = SIGNO & Mid(ee, 289, 8)
            MVNX2 = SIGNO & Mid(ee, 345, 8)
            MVNX3 = SIGNO & Mid(ee, 353, 8)
            MVNX4 = SIGNO & Mid(ee, 361, 8)
            MVNX6 = SIGNO & Mid(ee, 449, 8)
            STRUCPER9 = Mid(ee, 84, 11)
            STRUCPER7 = Mid(ee, 270, 11)

            If Solicita = "S" Then
            Else
                T = "       0.00"
                STRUCPER9 = "       0.00"
                Dim STRUCPER81 As String = Mid(ee, 84, 11)
            End If

            AAA = SIGNO & Mid(ee, 417, 8)
            AAB = SIGNO & Mid(ee, 337, 8)
            AAC = Mid(ee, 120, 11)
            AAD = Mid(ee, 144, 11)
            AAE = SIGNO & Mid(ee, 409, 8)
            AAF = SIGNO & Mid(ee, 457, 8)
            AAG = SIGNO & Mid(ee, 465, 8)
            STRUCTDES = Mid(ee, 131, 12)
            HHH7 = Mid(ee, 168, 11)
            codotor = Mid(ee, 191, 2)
            STRUCTDES7 = Mid(ee, 374, 11)
            STRUCTDES8 = Mid(ee, 386, 11)
            STRUCTDES9 = Mid(ee, 398, 11)

            ' STRUCTDES may start with a sign. If it starts with "-", its last 11 characters go
            ' into hhh, which is added to Gra. Otherwise hhh is zero.
            If Strings.Left(STRUCTDES, 1) = "-" Then
                hhh = Strings.Right(STRUCTDES, 11)
                HHHf = "      0.0"
            Else
                HHHf = Strings.Right(STRUCTDES, 11)
                hhh = "        .00"
            End If

            ' Val turns each fixed-width text field into a number. Gra adds AAC and hhh to this
            ' sum, and a record whose total is 0 is never written.
            a0 = Val(MVDESX) + Val(a) + Val(AA) + Val(v) + Val(Mv1) + Val(Mv2) + Val(MVND1) + Val(y) + Val(w) + Val(X) + Val(z) + Val(P9) + Val(p8) + Val(p7) + Val(T) + Val(STRUCPER7) + Val(STRUCTDES7) + Val(STRUCTDES8) + Val(STRUCTDES9)
            Gra = Val(AAC) + a0 + Val(hhh)

            If Gra = 0 Then
            Else
                ' IVA is built from positions 191-192 followed by positions 1-4 of the record. The
                ' key and group filters compare against it.
                IVA = Mid(NOMI, 191, 2) & Mid(NOMI, 1, 4)

                ' Positions 12-17 are reordered in the same way as Zi and Zf, so the dates can be
                ' compared as strings.
                ffec2 = Mid(NOMI, 12, 6)
                ffec2 = Strings.Right(ffec2, 2) & Mid(ffec2, 3, 2) & Mid(ffec2, 1, 2)
                DIAMES(fecha2, ffec2, ffec)
                MX = Val(Strings.Left(ffec2, 2))

                ' Adds one to the middle pair of ffec2. Str puts a leading space before the
                ' number, which is trimmed before zero-padding: "03" becomes 4, then " 4", then
                ' "4", then "04".
                If fecha < 0 Then
                    Mid2 = Mid(ffec2, 3, 2)
                    Mid2 = Val(Mid2)
                    Mid2 = Mid2 + 1
                    Mid2 = Str(CDbl(Mid2))
                    Mid2 = Strings.Right("00" & Strings.Right(Mid2, Len(Mid2) - 1), 2)
                    Mid(ffec2, 3, 2) = Mid2
                End If

                ' The filters are tried in this order: group codes first, then the Text3/Text4
                ' key, then the date range alone.
                If Departamento = "" Then
                Else
                    GoTo GRUPODEP
                End If

                If NOMINA = "" Then
                Else
                    If DEPTO = "00" Then
                    Else
                        GoTo NOMBF
                    End If
                    ' With department 00, IVA from position 3 onward must equal Text4. If Text4 is
                    ' empty, "" is compared with "", so every record in the date range is
                    ' accepted.
                    If ffec2 >= Zi And ffec2 <= Zf And Mid(IVA, 3, Len(NOMINA) - 2) = Strings.Right(NOMINA, Len(NOMINA) - 2) Then GoTo GRABA
                    GoTo SIGUE
NOMBF:
                    ' Otherwise IVA must begin with the whole key. For example, "05123" matches
                    ' department 05 when positions 1-3 hold 123.
                    If ffec2 >= Zi And ffec2 <= Zf And Mid(IVA, 1, Len(NOMINA)) = NOMINA Then GoTo GRABA
                    GoTo SIGUE
                End If
                If ffec2 >= Zi And ffec2 <= Zf Then GoTo GRABA
                GoTo SIGUE

GRUPODEP:
                ' Vec(1) to Vec(I-1) hold the codes that BUSCADEP collected. A match with any one
                ' of them, inside the date range, accepts the record.
                For m = 1 To I - 1
                    If ffec2 >= Zi And ffec2 <= Zf And Mid(IVA, 1, 2) = Vec(m) Then GoTo GRABA
                Next m
                GoTo SIGUE

GRABA:
                ENCAB1 = NOMI
                Cont7 = Cont7 + 1
                ' A record with a 9 at position 500 is counted but not copied.
                If Mid(NOMI, 500, 1) = "9" Then GoTo SIGUE
                ' Accepted records are written one after another starting at record 1, so NOMAS
                ' has no gaps.
                FilePut(1, ENCAB1, CInt(gu58), True)
                gu58 = gu58 + 1
            End If
SIGUE:
            ProgressBar1.Value = J
            J = J + 1
        Loop

BUSCADEP:
        Do
            ' Reading past the last department record sets CTA = 1. In group mode this is how the
            ' scan always ends, because a match does not stop it.
            If RegDep > LOF(4) / 150 Then
                CTA = 1
                Exit Do
            End If
            FileGet(4, INDICES, RegDep, True)
            If DEPTO = "" Then
                If Mid(INDICES, 6, 2) = Departamento Then
                    CLAVE = Mid(INDICES, 132, 2)
                    Vec(I) = Mid(INDICES, 4, 2)
                    NOMDEP = Mid(INDICES, 82, 10) & Mid(INDICES, 134, 17)
                    I = I + 1
                End If
            Else
                ' In single-department mode, the first record whose code at positions 4-5 equals
                ' DEPTO ends the scan, with CTA = 0.
                If Mid(INDICES, 4, 2) = DEPTO Then
                    NOMDEP = Mid(INDICES, 12, 40)
                    CLAVE = Mid(INDICES, 132, 2)
                    CTA = 0
                    Exit Do
                End If
            End If
            RegDep = RegDep + 1
        Loop
        ' Dep says which of the two GoTo jumps led here, so control can go back to the right
        ' place.
        If Dep = 1 Then GoTo LOOPEO
        If Dep = 2 Then GoTo BUSCADEPARTAMENTO

SALIR:
        FileClose()
FIN:
        List1.Focus()
        ProgressBar1.Visible = False
	End Sub

	''' <summary>
	''' Reads GRUPO.TXT on every keystroke. On Enter, focus goes to Text3 when the value is 0 and to
	''' Text2 otherwise, matching the mode recibos reads from the same file.
	''' </summary>
	Private Sub COMBO3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim SUMAS As Double
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, SUMAS)
        FileClose(1)
        If KeyAscii = 13 Then
            If KeyAscii = 13 And SUMAS = 0 Then
                Text3.Focus()
            Else
                Text2.Focus()
            End If
		End If
		' KeyAscii is never changed, so the key passes through unchanged. Handled is set only for
		' a null character.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' On Enter, checks that the department in Text3 exists in the company's department file before
	''' moving focus to Text4.
	''' </summary>
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
            Dim deptos As String
            FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
            Input(1, deptos)
            FileClose(1)
            Dim Indices As String = New String(" ", 150)
            Dim UU, HH, LL As String
            Dim apRec, mRec, FF As Double
            FileOpen(3, La400.Text & "MSTDEP" & deptos & ".TXT", OpenMode.Random, , , 150)
            LL = Strings.Right("00" & Text3.Text, 2)

            ' A binary search over department records, which must be sorted by the code at
            ' positions 4-5. The first probe is the last record, and the step halves on each pass.
            ' For example, with 8 records: probe record 8, step 4. If its code is higher, the next
            ' probe is Int(8-4+0.5) = 4, then the step is 2, and so on.
            apRec = LOF(3) / 150
            mRec = apRec
            Do
                ' An empty file gives a probe of 0. It is raised to 1, which is still past a
                ' record count of 0, so the result is "not found".
                If apRec < 1 Then apRec = 1
                If apRec > (LOF(3) / 150) Then
                    FF = 1
                    Exit Do
                End If
                FileGet(3, Indices, apRec, True)
                ' A code that is not in the file ends the search once the step drops below 0.01.
                If mRec < 0.01 Then
                    FF = 1
                    Exit Do
                End If
                mRec = mRec / 2
                HH = Mid(Indices, 4, 2)
                UU = Mid(Indices, 4, 2)
                ' The codes are compared as strings. Because they are zero-padded to two digits,
                ' string order matches numeric order.
                If HH > LL Then
                    apRec = Int(apRec - mRec + 0.5)
                ElseIf HH < LL Then
                    apRec = Int(apRec + mRec + 0.5)
                Else
                    Exit Do
                End If
            Loop

            If FF = 1 Then
                FF = 0
                MsgBox("El Departamento no existe.")
                Text3.Focus()
            Else
                Text4.Focus()
            End If
        End If
        ' Runs on every keystroke, not only on Enter, and closes every open file.
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Focus moves on only when FECHAS reports that the start date is valid.
	''' </summary>
	Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Lenght As Double
        If KeyAscii = 13 Then
            FECHAS((Combo1.Text), Lenght)
            If Lenght = 0 Then
                Combo2.Focus()
            Else
                MsgBox("La fecha Inicial esta incorrecta")
                Combo1.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

	Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Command1 As Object
        Dim Lenght As Double
        If KeyAscii = 13 Then
            ' The same check for the end date. A valid date moves focus to Command8.
            FECHAS((Combo2.Text), Lenght)
            If Lenght = 0 Then
                Command8.Focus()
            Else
                MsgBox("La fecha Final esta incorrecta")
                Combo2.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
