' A Windows form that applies payroll-style movement amounts to a master file. On load it reads a
' folder prefix from PATH5.TXT into La400.Text and resizes and centers itself. SALDOS depends on
' that prefix and walks MOVNOM<Cuota>.TXT record by record. For records flagged "5" it works out a
' day span with Sundays and passes the end day to DIARIO. It then finds the matching
' MSTNOM<Cuota>.TXT record by a binary search on the first four characters, adds the amounts and
' writes the record back in place.
Partial Friend Class duro21
    Inherits System.Windows.Forms.Form

    Private Sub SALDOS()
        Dim S7 As Object
        Dim C As Object
        Dim S1 As String
        Dim F05 As String
        Dim UN4 As String
        Dim F06 As Object
        Dim p1 As Double
        Dim p18 As Double
        Dim N0 As Double
        Dim N01 As Double
        Dim N02 As Double
        Dim N03 As Double
        Dim N04 As Double
        Dim N05 As Double
        Dim N06 As Double
        Dim S18 As Double
        Dim Money As Double
        Dim Cuota As String = Nothing
        Dim S10 As String
        Dim Z As Object
        Dim W As Object
        Dim Q As String
        Dim R1 As String
        Dim S4 As String
        Dim S5 As String
        Dim S6 As String
        Dim X As Object
        Dim S8 As String
        Dim S As Double
        Dim P As Double
        Dim S9 As String
        Dim S11 As String
        Dim S12 As String
        Dim S13 As String
        Dim S14 As String
        Dim S15 As String
        Dim S16 As String
        Dim S17 As String
        Dim F9 As Double
        Dim N1 As Double
        Dim V2 As Double
        Dim V1 As Double
        Dim N As Double
        Dim Entero As Double
        Dim ModValor As Double
        Dim ProgCalcu As Double
        Dim Grupo As Double
        Dim Mitad As Double
        Dim MitadG As Double
        Dim DIAEXTEMP As Double
        Dim DIARENTEMP As Double
        Dim FTEEXTEMP As Double
        Dim FTERENTEMP As Double
        Dim D1 As String
        Dim digit As String
        Dim Digit0 As String
        Dim BC As Object
        Dim BC1 As Object
        Dim BC2 As Object
        Dim BC3 As Double
        Dim BC4 As Double
        Dim BC5 As Object
        Dim CALCAN As Object
        Dim MESD As Object
        Dim AND2 As Object
        Dim DIAS As Object
        Dim DIA1 As String
        Dim NRODIA As Object
        Dim ModDia As Object
        Dim Semana7 As Object
        Dim Codigo As String
        Dim Codigo2 As String
        Dim REGISTRO As String
        Dim FIJO As Double
        Dim FRH As Double
        Dim FRJ As Double
        Dim FRH_I As Double
        Dim FRJ_I As Double
        Dim Variab As Double
        Dim Decim As Double
        Dim VFIJO As String
        Dim VRH As String
        Dim VRJ As String
        Dim VRH_I As String
        Dim VRJ_I As String
        Dim PRGENERA As String
        Dim GROTRO As String
        Dim FECHAS As New String(Chr(32), 72)
        Dim BUFFER1 As New String(Chr(32), 600)
        Dim BUFFER2 As New String(Chr(32), 600)
        ' Cuota picks which PERCEA, MOVNOM and MSTNOM files are used; UN4 later decides whether
        ' Sundays lengthen the day span.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cuota)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, F06)
        Input(1, UN4)
        FileClose(1)
        '********************************************************************************
        FileOpen(1, La400.Text & "PERCEA" & Cuota & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, FECHAS, 1, True)
        FileClose()
        S15 = Mid$(FECHAS, 1, 9)
        S6 = Mid$(FECHAS, 13, 9)
        S5 = Mid$(FECHAS, 25, 9)
        S4 = Mid$(FECHAS, 37, 9)
        S9 = Mid$(FECHAS, 49, 9)
        S8 = Mid$(FECHAS, 61, 9)
        FileClose(1)
        '****************************************************************************************
        FileOpen(1, La400.Text & "MOVNOM" & Cuota & ".TXT", OpenMode.Random, , , 600)
        ' LOF/600 is the record count, so an empty file skips to hiding the progress bar, and P
        ' runs as a 1-based record number up to the progress maximum.
        If LOF(1) / 600 = 0 Then FileClose(1) : GoTo END1
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        P = 1
        S = 1
        Digit0 = "      "
        F05 = "MSTNOM" & Cuota & ".TXT"
        ' File 2 stays open for the whole loop and is updated in place; the argument-less
        ' FileClose at label 10 closes it along with file 1.
        FileOpen(2, La400.Text & F05, OpenMode.Random, , , 600)
        P = 1
10:
        If P > LOF(1) / 600 Then FileClose() : GoTo END1
        FileGet(1, BUFFER1, CLng(P), True)
        S12 = Mid$(BUFFER1, 500, 1)
        ' Records without "5" at column 500 skip the day span and keep S11 and digit from the last
        ' record that had one.
        If S12 <> "5" Then GoTo O4
        S11 = Mid$(BUFFER1, 6, 6)
        S17 = Mid$(BUFFER1, 48, 11)
        S14 = Mid$(BUFFER1, 465, 8)
        S16 = Mid$(BUFFER1, 297, 8)
        ' V2 rounds to the nearest whole number, while V1 adds only 0.005: a quotient of 10.6
        ' gives V2 = 11 and V1 = 10.
        V2 = Int((Val(S17) - Val(S14)) / Val(S16) + 0.5)
        V1 = Int((Val(S17) - Val(S14)) / Val(S16) + 0.005)
        S13 = Str(V1)
        ' Str puts a space before a non-negative number; dropping it and left-padding gives two
        ' digits, so 7 becomes "07".
        S13 = Strings.Right("00" & Strings.Right(S13, Len(S13) - 1), 2)
        GoTo 40
O1:
        ' W starts at day N and N moves to the last of V2 days; with V2 = 3 label 60 walks days N,
        ' N+1 and N+2.
        W = N
        N = N + ((V2 - 1))
        Z = 1
        N1 = V2
        GoTo 60
O2:
        ' The end day moves forward by the Sundays counted, and then that single new end day is
        ' checked; if it is also a Sunday, O3 adds one more.
        N = N + (X)
        X = 0
        W = N
        Z = 2
        N1 = 1
        GoTo 60
O3:
        N = N + (X)
        X = 0
        ' DIARIO receives the final day number N, and four of its outputs are packed two digits
        ' each into the six-character digit compared at column 486.
        Call DIARIO(N0, N, N01, N02, N03, N04, N05, N06, DIAEXTEMP, DIARENTEMP, FTEEXTEMP, FTERENTEMP)
        DIARENTEMP = 0
        FTERENTEMP = 0
        Q = Strings.Right("00" & Strings.Right(Str(FTEEXTEMP), Len(Str(FTEEXTEMP)) - 1), 2)
        R1 = Strings.Right("00" & Strings.Right(Str(DIAEXTEMP), Len(Str(DIAEXTEMP)) - 1), 2)
        D1 = Strings.Right("00" & Strings.Right(Str(N0 + N01), Len(Str(N0 + N01)) - 1), 2)
        digit = Q & R1 & D1
O4:
        S1 = Mid$(BUFFER1, 345, 8)
        F9 = Val(S1)
        S1 = Mid$(BUFFER1, 353, 8)
        p18 = Val(S1)
        S1 = Mid$(BUFFER1, 409, 8)
        p1 = Val(S1)
        BC4 = Val(Mid$(BUFFER1, 155, 12))
        BC3 = Val(Mid$(BUFFER1, 107, 12))
        ' A record whose amounts and S11 and digit are all zero leaves MSTNOM untouched.
        If F9 = 0 And p18 = 0 And p1 = 0 And Money = 0 And BC4 = 0 And BC3 = 0 And Val(S11) = 0 And Val(digit) = 0 Then GoTo 30
        If Strings.Left(S9, 5) <> "PREST" Then Money = 0
        Codigo = Strings.Left(BUFFER1, 4)
        'ProgCalcu = calcula progresivo File MSTNOM
        ProgCalcu = LOF(2) / 600
        'Grupo = Longitud del File MSTNOM
        Grupo = LOF(2) / 600
        ModValor = Int(Grupo)
        Entero = Grupo - ModValor + 1
        ' The search starts at the last record and moves up or down by a step that halves each
        ' round, so MSTNOM must be sorted ascending by its first four characters as strings.
        Mitad = ProgCalcu
        MitadG = Grupo
        'Buscando en el File MSTNOM
F01:
        If ProgCalcu < 1 Then ProgCalcu = 1
        If ProgCalcu > LOF(2) / 600 Then ProgCalcu = LOF(2) / 600
        FileGet(2, BUFFER2, CLng(ProgCalcu), True)
        ' No matching code ends the search once the step drops below 0.01; with 8 records that
        ' takes ten halvings: 8, 4, 2, … 0.0078.
        If MitadG < 0.01 Then GoTo 30
        REGISTRO = BUFFER2
        Mitad = Mitad / 2
        MitadG = MitadG / 2
        Codigo2 = Mid$(REGISTRO, 1, 4)
        If Codigo2 > Codigo Then
            ' With 8 records, a larger code at record 8 moves the search to record 4, then to
            ' record 2 or 6, and so on.
            ProgCalcu -= Mitad : Grupo -= MitadG
            ProgCalcu = Int(Grupo)
            ModValor = Int(Grupo)
            Entero = Grupo - ModValor + 1
            GoTo F01
        ElseIf Codigo2 < Codigo Then
            ProgCalcu += Mitad : Grupo += MitadG
            ProgCalcu = Int(Grupo)
            ModValor = Int(Grupo)
            Entero = Grupo - ModValor + 1
            GoTo F01
        End If
        FIJO = Val(Mid$(REGISTRO, 187, 8))
        FRH = Val(Mid$(REGISTRO, 195, 8))
        FRJ = Val(Mid$(REGISTRO, 211, 8))
        FRH_I = Val(Mid$(REGISTRO, 227, 8))
        FRJ_I = Val(Mid$(REGISTRO, 243, 8))
        ' Each master amount gets the movement amount added, or subtracted for FRH_I, and NUMEROS
        ' formats it into S10 for the 8-character field.
        Variab = FIJO + BC4 - Money
        Decim = 8
        Call NUMEROS(S10, Variab, Decim)
        VFIJO = S10
        Variab = FRH + BC3
        Decim = 8
        Call NUMEROS(S10, Variab, Decim)
        VRH = S10
        Variab = FRJ + p1
        Decim = 8
        Call NUMEROS(S10, Variab, Decim)
        VRJ = S10
        Variab = FRH_I - p18
        Decim = 8
        Call NUMEROS(S10, Variab, Decim)
        VRH_I = S10
        Variab = FRJ_I + F9
        Decim = 8
        Call NUMEROS(S10, Variab, Decim)
        VRJ_I = S10
        ' A zero or negative FRH_I result is stored as .00.
        If FRH_I - p18 <= 0 Then VRH_I = "     .00"
        If S12 = "5" Then
            PRGENERA = Mid$(REGISTRO, 480, 6)
            GROTRO = Mid$(REGISTRO, 486, 6)
            ' When the stored start date and digit equal this movement's, both fields are blanked.
            If PRGENERA = S11 And GROTRO = digit And Val(S17) > 0 Then
                Mid$(REGISTRO, 480, 6) = "      "
                Mid$(REGISTRO, 486, 6) = "      "
            End If
        End If
        Mid$(REGISTRO, 187, 8) = VFIJO
        Mid$(REGISTRO, 195, 8) = VRH
        Mid$(REGISTRO, 211, 8) = VRJ
        Mid$(REGISTRO, 227, 8) = VRH_I
        Mid$(REGISTRO, 243, 8) = VRJ_I
        BUFFER2 = REGISTRO
        ' The record is written back to the position it was read from.
        FilePut(2, BUFFER2, CInt(ProgCalcu), True)
        S18 = 1
30:
        ProgressBar1.Value = P
        P += 1
        GoTo 10
40:
        ' S11 is read as DDMMYY in the 2000s, and the leap flag uses divisibility by 4 alone.
        CALCAN = Val(Mid$(S11, 1, 2))
        MESD = Val(Mid$(S11, 3, 2))
        AND2 = 2000 + Val(Strings.Right(S11, 2))
        If AND2 / 4 > Int(AND2 / 4) Then BC1 = 0 Else BC1 = 1
        AND2 = AND2 - 1
        MESD = MESD - 1
        ' MESD is already one less, so DIAS counts the days of the months before; one is added
        ' after February in a leap year.
        If MESD = 1 Then DIAS = 31
        If MESD = 2 Then DIAS = 59
        If MESD = 3 Then DIAS = 90
        If MESD = 4 Then DIAS = 120
        If MESD = 5 Then DIAS = 151
        If MESD = 6 Then DIAS = 181
        If MESD = 7 Then DIAS = 212
        If MESD = 8 Then DIAS = 243
        If MESD = 9 Then DIAS = 273
        If MESD = 10 Then DIAS = 304
        If MESD = 11 Then DIAS = 334
        If MESD = 12 Then DIAS = 365
        If MESD = 0 Then DIAS = 0
        If (BC1 = 1 And MESD > 1) Then DIAS = DIAS + 1
        BC2 = DIAS + CALCAN
        BC5 = AND2 / 4
        BC = AND2 - BC5
        ' N is a running day number: days in the previous years, with a quarter counted at 366
        ' days, plus the day of year. For 150324, 505.75×366 + 1517.25×365 − 1 + 75 gives 738974.
        N = (BC5 * 366) + (BC * 365) - 1
        N = Int(N + BC2)
        GoTo O1
60:
        For C = 1 To N1
            ' REGISTRO is reused as scratch, and ModDia is W mod 7, with 0 named DOMINGO.
            REGISTRO = Int((W / 7))
            Semana7 = REGISTRO * 7
            ModDia = Int(W - Semana7)
            ' Nested single-line Ifs count Sundays in X only when UN4 is 2.
            If UN4 = 2 Then If ModDia = 0 Then DIA1 = "DOMINGO" : NRODIA = 8 : X += 1
            If UN4 = 1 Then If ModDia = 0 Then DIA1 = "DOMINGO" : NRODIA = 8
            If ModDia = 1 Then DIA1 = "LUNES" : NRODIA = 18
            If ModDia = 2 Then DIA1 = "MARTES" : NRODIA = 28
            If ModDia = 3 Then DIA1 = "MIERCOLES" : NRODIA = 38
            If ModDia = 4 Then DIA1 = "JUEVES" : NRODIA = 48
            If ModDia = 5 Then DIA1 = "VIERNES" : NRODIA = 58
            If ModDia = 6 Then DIA1 = "SABADO" : NRODIA = 68
            W += 1
        Next
        S7 = 0
        ' Z records which step sent control here.
        If Z = 1 Then GoTo O2
        If Z = 2 Then GoTo O3
END1:
        ProgressBar1.Visible = False
    End Sub

    Private Sub duro21_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The folder prefix is joined straight to file names, so it must end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Ruta As String
        Input(1, Ruta)
        FileClose()
        La400.Text = Ruta
        Me.AutoSize = True
        SaveSizes()
        ' SIZE.TXT gives a height factor and then a width factor for the current outer size; a
        ' height of 400 with factor 1.5 gives a client height of 600.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim aux1 As Double
        Input(1, aux1)
        Dim aux2 As Double
        Input(1, aux2)
        FileClose(1)
        Dim auxH As Double
        auxH = Me.Height * aux1
        Dim auxW As Double
        auxW = Me.Width * aux2
        Me.ClientSize = New Size(auxW, auxH)
        ' Centering uses the size after the resize.
        auxH = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        auxW = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New Point(auxW, auxH)
        Me.AutoSize = False
    End Sub
End Class
