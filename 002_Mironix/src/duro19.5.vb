' A Windows Forms form whose RUTINA1 works out each employee's proportional vacation days,
' vacation pay and vacation premium for the year of a payroll date. It lists one row per employee
' in List1, then adds the totals. Settings come from text files under the La400.Text folder
' prefix. Employees come from a 600-byte random-access master file. Days already taken are read
' from a SUA database when that database exists. One routine holds the whole flow and uses GoTo
' labels in place of calls: employee loop, two binary searches, SUA movement loop, day-count/date
' conversion, calculation and output record. The class-level fields R, TOT and TOT2 carry the
' record cursor and the running totals across labels.
Partial Public Class duro19
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The chain for each employee runs SiguienteEmp, BuscaNomina, BuscaMov/BuscaMovNom,
    ''' RevisaCaptura, DatosEmp, LeeSua, the movement loop, CalculaVac, ArmaRegistro, LimpiaDias and
    ''' back to SiguienteEmp. Every exit path ends at Salir, which closes all file numbers.
    ''' </summary>
    Private Sub RUTINA1()
        ' Clearing first means a rerun shows only this run's rows. TOT and TOT2 are not reset
        ' here.
        List1.Items.Clear()
        Dim SalMin As Double, FechaVacia As String, DiasTomados As Double, DiasDif As Double, DiasRef As Double
        Dim NomDepto As String, Relleno As String, CadCero As String, CadDec As String, Numero As String
        Dim Imp01 As Double, Imp02 As Double, Imp03 As Double, Imp04 As Double, Imp05 As Double, Imp06 As Double, Imp07 As Double, Imp08 As Double
        Dim Imp09 As Double, Imp10 As Double, Imp11 As Double, Imp12 As Double, Imp13 As Double, Imp14 As Double, Imp15 As Double, Imp16 As Double
        Dim Imp17 As Double, Imp18 As Double, Imp19 As Double, Imp20 As Double, Imp21 As Double, Imp22 As Double, Imp23 As Double, Imp24 As Double
        Dim Imp25 As Double, Imp26 As Double, Imp27 As Double, Imp28 As Double, Imp29 As Double, Imp30 As Double, Imp31 As Double, Imp32 As Double
        Dim Imp33 As Double, Imp34 As Double, Imp35 As Double, Imp36 As Double, Imp37 As Double, Imp38 As Double, Imp39 As Double, Imp40 As Double
        Dim Cad01 As String, Cad02 As String, Cad03 As String, Cad04 As String, Cad05 As String, Cad06 As String, Cad07 As String, Cad08 As String
        Dim Cad09 As String, Cad10 As String, Cad11 As String, Cad12 As String, Cad13 As String, Cad14 As String, Cad15 As String, Cad16 As String
        Dim Cad17 As String, Cad18 As String, Cad19 As String, Cad20 As String, Cad21 As String, Cad22 As String, Cad23 As String, Cad24 As String
        Dim Cad25 As String, Cad26 As String, Cad27 As String, Cad28 As String, Cad29 As String, Cad30 As String, Cad31 As String, Cad32 As String
        Dim Cad33 As String, Cad34 As String, Cad35 As String, Cad36 As String, Cad37 As String, Cad38 As String, Cad39 As String, Cad40 As String
        Dim CadImpVac As String, CadPrimaExt As String, CadPrimaVac As String, CadTexto As String, CadSueldo1 As String, CadSueldo2 As String, CadSalMin As String
        ' Locals start at zero or Nothing on every call. So Primera makes the header labels be set
        ' once per run, and DiasGoz starts at zero for the first employee.
        Dim PrimaExt As Double, FactorExt As Double, DiasGoz As Double, Primera As Double, Capturada As Double, DiasDelMes As Double, DiasAcum As Double
        Dim RutaSua As String, GenPre As Double, RegPatronal As String, PrePun As Double, PreAsi As Double, NoExiste As Double, Grupo As Double
        Dim Cia As String, Registro As Double, FechaDia As String, CiaActual As String, ErrFecha As Double, NomLetra As String
        Dim Fuente1 As Single, Fuente2 As Single, Fuente3 As Single, Fuente4 As Single, Fuente5 As Single, Fuente6 As Single, Fuente7 As Single, Fuente8 As Single
        Dim Linea1 As Single, Linea2 As Single, Linea3 As Single, Linea4 As Single, Linea5 As Single, Linea6 As Single, Linea7 As Single, Linea8 As Single
        Dim Linea9 As Single, Linea10 As Single, Linea11 As Single, Renglon As Single, Fuente As Font
        Dim Retorno As Object, DiasAnio As Object, Fso As Object
        Dim Bisiesto As Double, FechaOtra As String, FechaIngreso As String, AnioBis As Double, DiaDelAnio As Double, AniosNormales As Double, AniosBis As Double
        Dim CadAnio As String, Anios As Double, CadMes As String, MesAnt As Double, CadDia As String, DiaNum As Double, DiasMesAnt As Double
        Dim MesCalc As Double, DiaJuliano As Double, AniosResto As Double, MesOrig As Double, MesIni As Double, DiaIni As Double, Contador1 As Double
        Dim DiasDif2 As Double, Traslape As Double, FechaFinMov As String, FechaFinDmy As String, FechaCalc As String, DiasMov As Double
        Dim FechaIniMov As String, SigloMov As String, FechaMov As String, Marca As Double, FechaNomReg As String, LlaveNom As String
        Dim FechaReg As String, RegNomAux As String, DiasDep As Double, NomDep15 As String, ClaveDep2 As String, ClaveDep As String
        Dim CadTot2 As String, CadTot As String, ClaveMov As String, RegMovAux As String
        Dim SaltoReal As Double, SaltoPos As Double, PosFrac As Double, PosEnt As Double, PosReal As Double, Pos As Double
        Dim Seg1 As String, Seg2 As String, Seg3 As String, Seg4 As String, Seg5 As String
        Dim SalMinDia As Double, Sueldo2 As Double, Sueldo1 As Double, Espacios As String, FechaNom2 As String, FechaNom3 As String, PrimaVac As Double
        Dim CadDiasGoz As String, CadPrima As String, CadTotal As String, CadSueldoExt As String, CadFactorExt As String, CadSueldo As String
        Dim CadFactor As String, CadDias As String, Largo As Double, Valor As Double, ImpExt As Double, ImpExtra As Double, ImpVac As Double, FactorVac As Double
        Dim FechaFinAnio As String, SueldoExt As Double, Sueldo As Double, FechaIngAmd As String, FechaIng As String, IrDatos As Double, Encontrado As Double
        Dim LlaveEmp As String, PorcPrima As Double, Tipo277 As String, NumAfil As String, DiasVac As Double, Indicador1 As String
        Dim ClaveEmp As String, NombreEmp As String, DeptoEmp As String, Bandera As Double, RegDepto As Double, ClaveFiltro As String
        Dim DiasTrans As Double, AnioFecha As Double, MesFecha As Double, DiaFecha As Double, Siglo As String
        Dim Cont1 As Double, Cont2 As Double, Cont3 As Double, DiasExt As Double, DiasVacAnio As Double, Depto As String, FechaFin As String
        Dim FechaNomB As String, FechaInv As String, FechaInv2 As String, SigloNom As String, FechaNom As String, Blancos As String
        Dim RegIni As Double, RegAct As Double, MesAux As Double
        Dim CiaDato5 As String, CiaDato4 As String, CiaDato3 As String, RegPat As String, CiaDato2 As String, NomCia As String, CiaResto As String, CiaDatos As String
        Dim Ind1 As Double, Ind2 As Double, Ind3 As Double, FechaIni As String, DiasExtTxt As String, DiasVacTxt As String, DeptoTxt As String
        Dim FechaNomina As String, ClaveBus As String, FechaTxt As String, TipoMov As String, Estado500 As String
        Dim Mitad As Double, AnioMov As Double, Bis As Double, NombreAux As String, Car As Double, Espaciado As String
        Dim RegDep As String, RegMov As String, RegSalida As String, RegEmp As String, RegAux1 As String
        Dim RegDep2 As String, RegNom As String, RegAux2 As String, RegCia As String, RegAux3 As String
        Dim Tabla(100) As String
        Dim Rs As ADODB.Recordset, Cn As ADODB.Connection, Cmd As ADODB.Command, RutaMdb As String
        FechaTxt = Text1.Text
        ' FECHAS reports a bad date through ErrFecha. Any nonzero value stops the run before a
        ' file is opened.
        FECHAS(FechaTxt, ErrFecha)
        If ErrFecha <> 0 Then
            MsgBox("La fecha de la Nomina esta incorrecta")
            Text1.Focus()
            GoTo Salir
        End If
        ' The company code read here is appended to most file names below, so every company has
        ' its own MSTNOM, MOVTOS, CIA and related files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CiaActual)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & CiaActual & ".TXT", OpenMode.Input)
        Input(1, FechaDia)
        FileClose(1)
        ' The minimum-wage file is chosen by the last two digits of the FEDIA date, which are the
        ' two-digit year.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, SalMin)
        FileClose(1)
        ' This is a text comparison of two-character years. Any year above "25" ends the run
        ' silently, which matches the century pivot used at the SigloNom line.
        If Strings.Right(Text1.Text, 2) > "25" Then
            FileClose()
        ElseIf Strings.Right(Text1.Text, 2) <> Strings.Right(FechaDia, 2) Then
            MsgBox("El año no corresponde")
            FileClose()
        Else
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
            Input(1, Registro)
            FileClose(1)
            ' The buffers are pre-sized to the record lengths used when the files are opened: 150
            ' for departments, 325 for the company record and 600 for the payroll files.
            RegDep = New String(" "c, 150)
            RegMov = New String(" "c, 600)
            RegSalida = New String(" "c, 600)
            RegEmp = New String(" "c, 600)
            RegAux1 = New String(" "c, 600)
            RegDep2 = New String(" "c, 150)
            RegNom = New String(" "c, 600)
            RegAux2 = New String(" "c, 600)
            RegCia = New String(" "c, 325)
            RegAux3 = New String(" "c, 51)
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Cia)
            FileClose(1)
            FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
            Input(1, Grupo)
            FileClose(1)
            ' File 4, the department master, stays open for the whole run. Both department
            ' searches read it, and both take the key from columns 4-5.
            FileOpen(4, La400.Text & "MSTDEP" & Cia & ".TXT", OpenMode.Random, , , 150)
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
            Input(1, Registro)
            FileClose(1)
            FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
            Input(1, NomLetra)
            FileClose(1)
            FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
            Input(1, Fuente1)
            Input(1, Fuente2)
            Input(1, Fuente3)
            Input(1, Fuente4)
            Input(1, Fuente5)
            Input(1, Fuente6)
            Input(1, Fuente7)
            Input(1, Fuente8)
            FileClose(1)
            FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
            Input(1, Linea1)
            Input(1, Linea2)
            Input(1, Linea3)
            Input(1, Linea4)
            Input(1, Linea5)
            Input(1, Linea6)
            Input(1, Linea7)
            Input(1, Linea8)
            Input(1, Linea9)
            Input(1, Linea10)
            Espaciado = Space(CInt(Linea10))
            Input(1, Linea11)
            FileClose(1)
            ' Linea11 picks the style: 0 gives regular, anything else gives bold, at size Fuente5
            ' in the font named in LETRAS.TXT.
            If Linea11 = 0 Then Fuente = New Font(NomLetra, Fuente5, FontStyle.Regular) Else Fuente = New Font(NomLetra, Fuente5, FontStyle.Bold)
            Renglon = 0
            ' An employee filter with no department becomes "00", and "00" means all departments.
            If Len(Text4.Text) > 0 And Len(Text2.Text) = 0 Then Text2.Text = "00"
            ' With no department given, the binary validation is skipped. Otherwise ClaveBus
            ' carries the department key into BuscaDeptoBin, which returns to ValidaDepto.
            If Text2.Text = "" Or Text2.Text = "00" Then GoTo Inicio
            ClaveBus = Text2.Text
            GoTo BuscaDeptoBin
ValidaDepto:
            If NoExiste = 1 Then
                NoExiste = 0
                MsgBox("El Departamento no Existe.")
                GoTo Salir
            End If
Inicio:
            FechaNomina = Text1.Text
            DeptoTxt = Strings.Right("00" & Text2.Text, 2)
            DiasVacTxt = Strings.Right("00" & Text3.Text, 2)
            ' DiasExtTxt is fixed at "00", so DiasExt is 0 for every employee.
            DiasExtTxt = "00"
            FechaIni = "0101" & Strings.Right(Text1.Text, 2)
            ' FechaDia is overwritten with "0101yy". From here on, its last two characters pick
            ' the NOM file, and its last four drive the leap-year test in CalculaVac.
            FechaDia = FechaIni
            FileClose(1)
            Ind3 = 1
            Ind2 = 1
            Ind1 = 1
            FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
            Input(1, PreAsi)
            FileClose(1)
            FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
            Input(1, PrePun)
            FileClose(1)
            Ind2 = 1
            ' Record 1 of the company file holds the company data. Columns 86-96 give the
            ' 11-character employer registration that is later passed as the REG_PATR query
            ' parameter.
            FileOpen(1, La400.Text & "CIA" & Cia & ".TXT", OpenMode.Random, , , 325)
            FileGet(1, RegCia, 1, True)
            CiaDatos = Strings.Left(RegCia, 155)
            CiaResto = Strings.Right(RegCia, 70)
            FileClose(1)
            NomCia = Strings.Left(CiaDatos, 45)
            CiaDato2 = Mid(CiaDatos, 58, 15)
            RegPat = Mid(CiaDatos, 86, 14)
            CiaDato3 = Mid(CiaDatos, 114, 15)
            CiaDato4 = Mid(CiaDatos, 142, 45)
            CiaDato5 = Mid(CiaDatos, 198, 15)
            RegPatronal &= Mid(RegPat, 1, 11)
            FileOpen(1, La400.Text & "GENPRE" & Cia & ".TXT", OpenMode.Input)
            Input(1, GenPre)
            FileClose(1)
            ' An empty SUADOS file is deleted and rewritten with "C:". This way the Input below
            ' always reads a folder prefix, which is then joined directly to "sua.mdb".
            FileOpen(1, La400.Text & "SUADOS" & Cia & ".TXT", OpenMode.Random, , , 2)
            If LOF(1) = 0 Then
                FileClose(1)
                Kill(La400.Text & "SUADOS" & Cia & ".TXT")
                FileOpen(1, La400.Text & "SUADOS" & Cia & ".TXT", OpenMode.Output)
                PrintLine(1, "C:")
                FileClose(1)
            Else
                FileClose(1)
            End If
            FileOpen(1, La400.Text & "SUADOS" & Cia & ".TXT", OpenMode.Input)
            Input(1, RutaSua)
            FileClose(1)
            ' File 5 (MOVNOM) is searched by the 4-character employee key. File 6 (the year's NOM
            ' file) is searched by employee key plus yymmdd date. Both searches assume the records
            ' are sorted by those keys.
            FileOpen(5, La400.Text & "MOVNOM" & Cia & ".TXT", OpenMode.Random, , , 600)
            FileOpen(6, La400.Text & "NOM" & Strings.Right(FechaDia, 2) & Cia & ".TXT", OpenMode.Random, , , 600)
            RegIni = 1
            RegAct = 1
            Blancos = "      "
            FechaNom = FechaNomina
            ' Century pivot: years 00-25 become 20xx and all others 19xx. For example, "150324"
            ' gives SigloNom "20".
            If Strings.Right(FechaNom, 2) >= "00" And Strings.Right(FechaNom, 2) <= "25" Then SigloNom = "20" Else SigloNom = "19"
            FechaInv = FechaNom
            ' ddmmyy is turned into yymmdd ("150324" becomes "240315"), so plain string comparison
            ' orders dates chronologically. Every date range test below relies on this layout.
            FechaInv = Strings.Right(FechaInv, 2) & Mid(FechaInv, 3, 2) & Strings.Left(FechaInv, 2)
            FechaInv2 = FechaInv
            FechaNomB = FechaNomina
            FechaFin = "3112" & Strings.Right(FechaNom, 2)
            Depto = DeptoTxt
            DiasVacAnio = Val(DiasVacTxt)
            DiasExt = Val(DiasExtTxt)
            Cont3 = 1
            Cont2 = 1
            Cont1 = 1
            HO += 1
            If Not (Strings.Right(FechaFin, 2) > "25") Then Siglo = "20" Else Siglo = "19"
            ' FechaFin becomes ddmmyyyy, for example "31122024". It is the year-end date given to
            ' CalcJuliano in the OtroCaso branch.
            FechaFin = Strings.Left(FechaFin, 4) & Siglo & Strings.Right(FechaFin, 2)
            If Not (Strings.Right(FechaIni, 2) > "25") Then Siglo = "20" Else Siglo = "19"
            FechaIni = Strings.Left(FechaIni, 4) & Siglo & Strings.Right(FechaIni, 2)
            DiaFecha = Val(Strings.Left(FechaFin, 2))
            MesFecha = Val(Mid(FechaFin, 3, 2))
            AnioFecha = Val(Strings.Right(FechaFin, 4))
            DIASMES(MesFecha, DiasAcum, DiasDelMes)
            DiasTrans = DiasAcum - (DiasDelMes - DiaFecha)
            FileOpen(1, La400.Text & "MOVTOS" & Cia & ".TXT", OpenMode.Random, , , 600)
            RegAct = 1
            Blancos = "      "
            ' File 2 is the employee master. R is the record cursor: it is advanced here and after
            ' every employee at Siguiente.
            FileOpen(2, La400.Text & "MSTNOM" & Cia & ".TXT", OpenMode.Random, , , 600)
            R += 1
            ' A master with no 600-byte records ends the run with nothing listed.
            If LOF(2) / 600 = 0 Then
                FileClose()
                GoTo Salir
            End If
            ' The employee filter is padded or cut to exactly 4 characters, so it compares with
            ' columns 1-4 of the record.
            ClaveFiltro = Strings.Left(Text4.Text & "    ", 4)
            ProgressBar1.Minimum = 0
            ' The maximum is the employee record count, and ProgressBar1.Value follows R at
            ' Siguiente.
            ProgressBar1.Maximum = CInt(LOF(2) / 600)
            ProgressBar1.Visible = True
            Cn = New ADODB.Connection
            Rs = New ADODB.Recordset
            RutaMdb = RutaSua & "sua.mdb"
            Fso = CreateObject("Scripting.FileSystemObject")
            ' The connection is opened only when sua.mdb exists. LeeSua, Totales and Salir all
            ' repeat the same FileExists test before they touch Cn or Rs.
            If Fso.FileExists(RutaSua & "sua.mdb") Then
                Cn.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & RutaMdb & "; Jet OLEDB:Database Password=<PASSWORD>")
            End If
            ' For a specific department, BuscaDepto scans linearly to get the name used in the
            ' header label.
            If Depto = "00" Then GoTo SiguienteEmp
            RegDepto = 1
            GoTo BuscaDepto
RevisaDepto:
            ' BuscaDepto sets Bandera to 1 only when it runs past the last department record.
            If Bandera = 1 Then
                Bandera = 0
                MsgBox("El Departamento no Existe.")
                GoTo Salir
            End If
SiguienteEmp:
            ' Walking past the last record is the only normal way out of the employee loop.
            If R > LOF(2) / 600 Then GoTo Totales
            FileGet(2, RegEmp, CLng(R), True)
            ' Three filters apply: employee key (when given), status "I" in column 5, and
            ' department in columns 142-143. A rejected record goes straight to Siguiente without
            ' running any calculation.
            If Not (ClaveFiltro = "" Or ClaveFiltro = "    ") Then
                If ClaveFiltro <> Mid(RegEmp, 1, 4) Then GoTo Siguiente
            End If
            If Mid(RegEmp, 5, 1) = "I" Then GoTo Siguiente
            If Depto <> "00" Then
                If Mid(RegEmp, 142, 2) <> Depto Then GoTo Siguiente
            End If
            ' The name is joined from columns 6-27 and 127-141, with every "$" shown as a space.
            NombreAux = Mid(RegEmp, 6, 22) & Mid(RegEmp, 127, 15)
            For Car = 1 To Len(NombreAux)
                If Mid(NombreAux, Car, 1) = "$" Then Mid(NombreAux, Car, 1) = " "
            Next
            DeptoEmp = Mid(RegEmp, 142, 2)
            NombreEmp = NombreAux
            ClaveEmp = Mid(RegEmp, 1, 4)
            Indicador1 = "1"
            DiasVac = 0
            ' Columns 38-48 hold the second SUA query parameter, paired with RegPatronal.
            NumAfil = Mid(RegEmp, 38, 11)
            Tipo277 = Mid(RegEmp, 277, 1)
            FechaIngreso = Mid(RegEmp, 73, 6)
            FechaOtra = Mid(RegEmp, 117, 6)
            Sueldo1 = Val(Mid(RegEmp, 53, 8))
            Sueldo2 = Val(Mid(RegEmp, 65, 8))
            ' The minimum wage is rounded to a whole number and divided by 100. For example,
            ' 24829.4 becomes 24829, then 248.29. It only feeds the output record.
            SalMinDia = Int(SalMin + 0.5) / 100
            ' Columns 378-379 override the screen's vacation days, and columns 380-381 override
            ' the 25% premium. A zero or blank field falls back to the default.
            If Val(Mid(RegEmp, 378, 2)) > 0 Then DiasVacAnio = Val(Mid(RegEmp, 378, 2)) Else DiasVacAnio = Val(DiasVacTxt)
            If Val(Mid(RegEmp, 380, 2)) > 0 Then PorcPrima = Val(Mid(RegEmp, 380, 2)) Else PorcPrima = 25
            ' LlaveEmp has the same layout as the key BuscaNomina builds from each NOM record:
            ' 4-character key plus yymmdd.
            LlaveEmp = ClaveEmp & FechaInv
            GoTo BuscaNomina
BuscaMov:
            ' ClaveBus, last used for the department key, now carries the employee key into
            ' BuscaMovNom.
            ClaveBus = ClaveEmp
            GoTo BuscaMovNom
RevisaCaptura:
            ' A payroll already captured for this employee and date stops the whole run, not just
            ' this employee.
            If Capturada = 1 Then
                Capturada = 0
                MsgBox("Esta Fecha de la Nomina ya se Capturo")
                FileClose()
                GoTo Salir
            End If
            ' The first employee to reach this point fills in the header. Encabezado then returns
            ' to DatosEmp because IrDatos is 1.
            If Primera = 0 Then
                Primera = 1
                IrDatos = 1
                GoTo Encabezado
            End If
DatosEmp:
            ' The hire date is in columns 73-78 as ddmmyy. Salary is in columns 49-60 and the
            ' extra salary in columns 267-274. Choosing "S" in Combo1 takes the salary from
            ' columns 344-351 instead.
            FechaIng = Mid(RegEmp, 73, 6)
            FechaIngAmd = FechaIng
            Sueldo = Val(Mid(RegEmp, 49, 12))
            SueldoExt = Val(Mid(RegEmp, 267, 8))
            If Combo1.Text = "S" Then Sueldo = Val(Mid(RegEmp, 344, 8))
            FechaIngAmd = Strings.Right(FechaIngAmd, 2) & Mid(FechaIngAmd, 3, 2) & Strings.Left(FechaIngAmd, 2)
            ' The year end is built as yymmdd, for example "241231", to match FechaIngAmd and
            ' FechaIniMov in the range tests.
            FechaFinAnio = Strings.Right(Text1.Text, 2) & "1231"
            If Not (Strings.Right(FechaIng, 2) > "25") Then Siglo = "20" Else Siglo = "19"
            FechaIng = Strings.Left(FechaIng, 4) & Siglo & Strings.Right(FechaIng, 2)
            ' Anyone hired before the payroll year has a window starting on 1 January. For
            ' example, a hire date of 010620 with payroll year 24 gives "240101".
            If Val(Strings.Right(FechaIng, 4)) < Val(Strings.Right(FechaIni, 4)) Then FechaIngAmd = Strings.Right(FechaIni, 2) & "0101"
            GoTo LeeSua
CalculaVac:
            ' Only the part of the extra salary that lies above the base salary is kept.
            If SueldoExt > 0 Then SueldoExt -= Sueldo
            ' The two 10% additions compound: 200 becomes 220, then 242.
            If PreAsi = 1 And GenPre = 1 Then Sueldo += Int(Sueldo * 0.1 + 0.5)
            If PrePun = 1 And GenPre = 1 Then Sueldo += Int(Sueldo * 0.1 + 0.5)
            DiaFecha = Val(Strings.Left(FechaIng, 2))
            MesFecha = Val(Mid(FechaIng, 3, 2))
            AnioFecha = Val(Strings.Right(FechaIng, 4))
            ' FechaDia is "0101yy", so Val gives 100+yy. Because 100 is a multiple of 4, this is a
            ' test of yy mod 4. For example, "0124" gives 124/4 = 31, so 366 days.
            Bisiesto = Val(Strings.Right(FechaDia, 4)) / 4
            If Bisiesto = Int(Bisiesto) Then DiasAnio = 366 Else DiasAnio = 365
            ' Hired before the payroll year means the full year counts. Otherwise the DIASMES
            ' results for the hire month turn the hire date into a count of days left in the year.
            If AnioFecha < Val(Strings.Right(FechaIni, 4)) Then
                DiasVac = DiasAnio
            Else
                DIASMES(MesFecha, DiasAcum, DiasDelMes)
                DiasVac = DiasAnio - (DiasAcum - (DiasDelMes - DiaFecha + 1))
            End If
            ' DiasGoz holds the type-11 SUA days summed in the movement loop.
            DiasVac -= DiasGoz
            ' The factor is rounded to 3 decimals. Example: 12 days × 361/366 = 11.83607, which
            ' becomes 11.836. With Sueldo 242 that gives ImpVac 2864.312, rounded to 2864.31.
            FactorVac = Int(DiasVacAnio / DiasAnio * DiasVac * 1000 + 0.5) / 1000
            ImpVac = FactorVac * Sueldo
            ImpVac = Int(ImpVac * 100 + 0.5) / 100
            ' The extra-salary branch leaves ImpVac unchanged and takes ImpExtra from PrimaExt.
            If SueldoExt <= 0 Then
                ImpExtra = 0
            Else
                FactorExt = Int(DiasExt / DiasAnio * DiasVac * 1000 + 0.5) / 1000
                ImpExt = FactorExt * SueldoExt
                ImpExt = Int(ImpExt * 100 + 0.5) / 100
                ImpVac = ImpVac
                ImpExtra = PrimaExt
            End If
            ' NUMEROS1 formats the day counts and factors, and NUMEROS formats money. Largo sets
            ' each field's width in the listed row and the output record.
            Valor = DiasVac
            Largo = 8
            NUMEROS1(Numero, Valor, Largo)
            CadDias = Numero
            Valor = FactorVac
            Largo = 7
            NUMEROS1(Numero, Valor, Largo)
            CadFactor = Numero
            Valor = Sueldo
            Largo = 10
            NUMEROS(Numero, Valor, Largo)
            CadSueldo = Numero
            Valor = FactorExt
            Largo = 7
            NUMEROS1(Numero, Valor, Largo)
            CadFactorExt = Numero
            Valor = SueldoExt
            Largo = 10
            NUMEROS(Numero, Valor, Largo)
            CadSueldoExt = Numero
            Valor = ImpVac + ImpExtra
            Largo = 10
            NUMEROS(Numero, Valor, Largo)
            CadTotal = Numero
            Valor = ImpVac * (PorcPrima / 100)
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            CadPrima = Numero
            Valor = DiasGoz
            Largo = 8
            NUMEROS1(Numero, Valor, Largo)
            CadDiasGoz = Numero
            PrimaVac = ImpVac * (PorcPrima / 100)
            ' The row shows the hire date as ddmmyy (century dropped) and characters 2-4 of each
            ' formatted day count.
            List1.Items.Add(NombreEmp & Strings.Left(FechaIng, 4) & Strings.Right(FechaIng, 2) & " " & Mid(CadDias, 2, 3) & " " & Mid(CadDiasGoz, 2, 3) & " " & CadFactor & CadSueldo & CadTotal & CadPrima)
            TOT += ImpVac + ImpExtra
            ' TOT adds the raw amount, but TOT2 adds the value parsed back from the formatted
            ' premium text, so its total follows that text.
            TOT2 += Val(CadPrima)
            GoTo ArmaRegistro
LimpiaDias:
            ' Reaching here after ArmaRegistro clears the days taken, so they don't carry over to
            ' the next employee. Skipped employees enter at Siguiente instead.
            DiasGoz = 0
Siguiente:
            ProgressBar1.Value = CInt(R)
            R += 1
            GoTo SiguienteEmp
ArmaRegistro:
            FechaNom3 = FechaNomB
            FechaNom2 = FechaNom
            Espacios = "  "
            CadDec = "    .000"
            Valor = Imp40
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad40 = Numero
            Valor = Imp39
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad39 = Numero
            Valor = ImpVac
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            CadImpVac = Numero
            Valor = Imp38
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad38 = Numero
            Valor = Imp37
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad37 = Numero
            Valor = Val(CadCero)
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            CadTexto = Numero
            Valor = PrimaVac
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            CadPrimaVac = Numero
            Valor = Imp36
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad36 = Numero
            Valor = Imp35
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad35 = Numero
            ' Str puts a leading space before non-negative numbers. That space is dropped, then
            ' the value is left-padded to the field width.
            Cad34 = Str(Imp34)
            Cad34 = Strings.Right(Cad34, Len(Cad34) - 1)
            Cad34 = Strings.Right("  " & Cad34, 2)
            Cad33 = Str(Imp33)
            Cad33 = Strings.Right(Cad33, Len(Cad33) - 1)
            Cad33 = Strings.Right("        " & Cad33, 8)
            Cad32 = Str(Imp32)
            Cad32 = Strings.Right(Cad32, Len(Cad32) - 1)
            Cad32 = Strings.Right("        " & Cad32, 8)
            Cad31 = Str(Imp31)
            Cad31 = Strings.Right(Cad31, Len(Cad31) - 1)
            Cad31 = Strings.Right("        " & Cad31, 8)
            Valor = Imp30
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad30 = Numero
            Valor = Imp29
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad29 = Numero
            Valor = Imp28
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad28 = Numero
            Valor = Imp27
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad27 = Numero
            Valor = ImpExtra
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            CadPrimaExt = Numero
            Valor = Imp26
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad26 = Numero
            Valor = Imp25
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad25 = Numero
            Valor = Sueldo1
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            CadSueldo1 = Numero
            Valor = Sueldo2
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            CadSueldo2 = Numero
            Valor = SalMinDia
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            CadSalMin = Numero
            Valor = Imp24
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad24 = Numero
            Valor = Imp23
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad23 = Numero
            Valor = Imp22
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad22 = Numero
            Valor = Imp21
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad21 = Numero
            Valor = Imp20
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad20 = Numero
            Valor = Imp19
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad19 = Numero
            Valor = Imp18
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad18 = Numero
            Valor = Imp17
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad17 = Numero
            Valor = Imp16
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad16 = Numero
            Valor = Imp15
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad15 = Numero
            Valor = Imp14
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad14 = Numero
            Valor = Imp13
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad13 = Numero
            Valor = Imp12
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad12 = Numero
            Valor = Imp11
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad11 = Numero
            Valor = Imp10
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad10 = Numero
            Valor = Imp09
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad09 = Numero
            Valor = Imp08
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad08 = Numero
            Valor = Imp07
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad07 = Numero
            Valor = Imp06
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad06 = Numero
            Valor = Imp05
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad05 = Numero
            Valor = Imp04
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad04 = Numero
            Valor = Imp03
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            Cad03 = Numero
            Valor = Imp02
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad02 = Numero
            Valor = Imp01
            Largo = 12
            NUMEROS(Numero, Valor, Largo)
            Cad01 = Numero
            ' The five segments fix the field order of the output record. Each width comes from
            ' its Largo, so changing any width shifts every field after it.
            Seg1 = ClaveEmp & "0" & FechaNom & FechaNomB & CadDec & Cad40 & Relleno & "0" & Cad39 & CadImpVac & Cad38
            Seg2 = Cad37 & CadPrimaExt & CadPrimaVac & Cad36 & Cad07 & Cad06 & Cad05 & Cad35 & Cad02 & Cad01 & DeptoEmp & "0" & Cad34 & New String("0"c, 1)
            Seg3 = Cad33 & Cad32 & Cad04 & Cad30 & Cad29 & Cad28 & Cad27
            Seg4 = CadTexto & Cad26 & Cad25 & CadSueldo1 & CadSueldo2 & CadSalMin & Cad24 & Cad23 & Cad22 & Cad21 & Cad20 & Cad19 & "    "
            Seg5 = Cad17 & Cad16 & Cad15 & Cad14 & Cad13 & FechaIngreso & FechaOtra & Cad11 & Cad10 & Cad03 & Cad09 & Cad31 & Cad08 & Espacios
            RegSalida = Seg1 & Seg2 & Seg3 & Seg4 & Seg5 & "     .00 5" & Space(99) & "$"
            ' These values are reset here so they can't leak into the next employee.
            Imp38 = 0
            PrimaExt = 0
            FactorVac = 0
            FactorExt = 0
            GoTo LimpiaDias
Encabezado:
            Label5.Text = "Vacaciones " & NomDepto & " EJERCICIO " & SigloNom & Strings.Right(FechaNom, 2)
            Label6.Text = "CLAVE   N O M B R E                  INGRESO DT FAL  DIAS      Sueldo     TOTAL    PRIMA"
            If IrDatos = 1 Then GoTo DatosEmp
BuscaMovNom:
            ' Binary search on the 4-character key. It starts at the last record with a step equal
            ' to the record count and halves the step before every move. Example with 8 records
            ' and the key at 3: read 8, then 4, then 2, then 3.
            Pos = LOF(5) / 600
            PosReal = LOF(5) / 600
            PosEnt = Int(PosReal)
            PosFrac = PosReal - PosEnt + 1
            SaltoPos = Pos
            SaltoReal = PosReal
            ' An empty MOVNOM file skips the search.
            If LOF(5) / 600 = 0 Then GoTo RevisaCaptura
            Do
                If Pos < 1 Then Pos = 1
                If Pos > LOF(5) / 600 Then Pos = LOF(5) / 600
                FileGet(5, RegMov, CLng(Pos), True)
                ' The loop gives up once the step falls below 0.01. In that case it leaves without
                ' setting Encontrado.
                If SaltoReal < 0.01 Then GoTo RevisaCaptura
                RegMovAux = RegMov
                SaltoPos /= 2
                SaltoReal /= 2
                ClaveMov = Mid(RegMovAux, 1, 4)
                If ClaveMov > ClaveBus Then
                    Pos -= SaltoPos
                    PosReal -= SaltoReal
                    Pos = Int(PosReal)
                    PosEnt = Int(PosReal)
                    PosFrac = PosReal - PosEnt + 1
                ElseIf ClaveMov < ClaveBus Then
                    Pos += SaltoPos
                    PosReal += SaltoReal
                    Pos = Int(PosReal)
                    PosEnt = Int(PosReal)
                    PosFrac = PosReal - PosEnt + 1
                Else
                    Exit Do
                End If
            Loop
            ' Encontrado is set only when the loop ends on an exact key match.
            Encontrado = 1
            GoTo RevisaCaptura
BuscaDepto:
            Do
                ' Linear scan from RegDepto. It ends either on a match, with the name taken from
                ' columns 12-51, or past the end with Bandera set to 1.
                If RegDepto > LOF(4) / 150 Then
                    Bandera = 1
                    GoTo RevisaDepto
                End If
                FileGet(4, RegDep2, CLng(RegDepto), True)
                If Mid(RegDep2, 4, 2) = Depto Then
                    Bandera = 0
                    NomDepto = Mid(RegDep2, 12, 40)
                    GoTo RevisaDepto
                End If
                RegDepto += 1
            Loop
Totales:
            ' Cn is set to Nothing afterwards, so the close test at Salir is skipped on this path.
            If Fso.FileExists(RutaSua & "sua.mdb") Then Cn.Close()
            Cn = Nothing
            Valor = TOT
            Largo = 10
            NUMEROS(Numero, Valor, Largo)
            CadTot = Numero
            Valor = TOT2
            Largo = 8
            NUMEROS(Numero, Valor, Largo)
            CadTot2 = Numero
            ' The totals line sits under the amount columns: TOT under TOTAL and TOT2 under PRIMA.
            List1.Items.Add(Space(70) & "-----------------")
            List1.Items.Add(Space(69) & CadTot & CadTot2)
            ProgressBar1.Visible = False
            FileClose()
            GoTo Salir
BuscaDeptoBin:
            ' Binary search on the 2-character department key. The step Mitad starts at the record
            ' count and is halved each pass, and every move is rounded to a whole record. Example
            ' with 10 records: read 10, then Int(10-5+0.5)=5, then Int(5-2.5+0.5)=3.
            PosReal = LOF(4) / 150
            Mitad = CDbl(CStr(PosReal))
            Do
                If PosReal < 1 Then PosReal = 1
                ' A position past the end, or a step below 0.01, sets NoExiste, and ValidaDepto
                ' then ends the run.
                If PosReal > LOF(4) / 150 Then
                    NoExiste = 1
                    GoTo ValidaDepto
                End If
                FileGet(4, RegDep, CLng(PosReal), True)
                If Mitad < 0.01 Then
                    NoExiste = 1
                    GoTo ValidaDepto
                End If
                Mitad = CDbl(CStr(Mitad / 2))
                ClaveDep = Mid(RegDep, 4, 2)
                ClaveDep2 = Mid(RegDep, 4, 2)
                If ClaveDep > ClaveBus Then
                    PosReal = Int(PosReal - Mitad + 0.5)
                ElseIf ClaveDep < ClaveBus Then
                    PosReal = Int(PosReal + Mitad + 0.5)
                Else
                    Exit Do
                End If
            Loop
            ' These two values are read from the record only when an exact match ends the loop.
            NomDep15 = Mid(RegDep, 12, 15)
            DiasDep = Val(Mid(RegDep, 132, 2))
            GoTo ValidaDepto
BuscaNomina:
            ' Same halving search as BuscaMovNom, but on employee key plus the yymmdd date from
            ' columns 6-11. A miss goes on to BuscaMov with Capturada left as it was.
            Pos = LOF(6) / 600
            PosReal = LOF(6) / 600
            PosEnt = Int(PosReal)
            PosFrac = PosReal - PosEnt + 1
            SaltoPos = Pos
            SaltoReal = PosReal
            If LOF(6) / 600 = 0 Then GoTo BuscaMov
            Do
                If Pos < 1 Then Pos = 1
                If Pos > LOF(6) / 600 Then Pos = LOF(6) / 600
                FileGet(6, RegNom, CLng(Pos), True)
                If SaltoReal < 0.01 Then GoTo BuscaMov
                RegNomAux = RegNom
                SaltoPos /= 2
                SaltoReal /= 2
                ' The stored date is ddmmyy and is flipped to yymmdd, so it compares the same way
                ' as LlaveEmp.
                FechaReg = Mid(RegNomAux, 6, 6)
                FechaReg = Strings.Right(FechaReg, 2) & Mid(FechaReg, 3, 2) & Strings.Left(FechaReg, 2)
                LlaveNom = Mid(RegNomAux, 1, 4) & FechaReg
                If LlaveNom > LlaveEmp Then
                    Pos -= SaltoPos
                    PosReal -= SaltoReal
                    Pos = Int(PosReal)
                    PosEnt = Int(PosReal)
                    PosFrac = PosReal - PosEnt + 1
                ElseIf LlaveNom < LlaveEmp Then
                    Pos += SaltoPos
                    PosReal += SaltoReal
                    Pos = Int(PosReal)
                    PosEnt = Int(PosReal)
                    PosFrac = PosReal - PosEnt + 1
                Else
                    Exit Do
                End If
            Loop
            ' The search can land on any record with the matching key. So the scan restarts up to
            ' five records earlier and moves forward, and it only sees matches within that
            ' distance.
            Pos -= 5
            If Pos <= 0 Then Pos = 1
            Do
                If Pos > LOF(6) / 600 Then
                    Capturada = 0
                    GoTo BuscaMov
                End If
                FileGet(6, RegNom, CLng(Pos), True)
                RegNomAux = RegNom
                FechaReg = Mid(RegNomAux, 6, 6)
                FechaReg = Strings.Right(FechaReg, 2) & Mid(FechaReg, 3, 2) & Strings.Left(FechaReg, 2)
                LlaveNom = Mid(RegNomAux, 1, 4) & FechaReg
                Estado500 = Mid(RegNomAux, 500, 1)
                FechaNomReg = Mid(RegNomAux, 12, 6)
                FechaNomReg = Strings.Right(FechaNomReg, 2) & Mid(FechaNomReg, 3, 2) & Strings.Left(FechaNomReg, 2)
                ' Once the combined key plus payroll date passes the target, no later record can
                ' match, so the employee counts as not captured.
                If (LlaveNom & FechaNomReg) > (LlaveEmp & FechaInv2) Then
                    Capturada = 0
                    GoTo BuscaMov
                End If
                ' The payroll is captured only when a record has the same key, the same payroll
                ' date in columns 12-17 and "5" in column 500.
                If (LlaveNom & FechaNomReg & Estado500) = (LlaveEmp & FechaInv2 & "5") Then
                    Capturada = 1
                    GoTo BuscaMov
                End If
                Pos += 1
            Loop
LeeSua:
            Marca = 1
            ' Without sua.mdb no movements are read, so DiasGoz stays zero.
            If Not Fso.FileExists(RutaSua & "sua.mdb") Then
                Marca = 1
                GoTo CalculaVac
            End If
            Cmd = New ADODB.Command
            Cmd.ActiveConnection = Cn
            Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' Both keys go in as parameters, and every row for this employer registration and
            ' affiliation number is then walked with MoveNext.
            Cmd.CommandText = "Select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
            Cmd.Parameters.Append(Cmd.CreateParameter("REG_PATR", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, RegPatronal))
            Cmd.Parameters.Append(Cmd.CreateParameter("NUM_AFIL", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, NumAfil))
            Rs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            GoTo RevisaFin
SigMovSua:
            Rs.MoveNext()
RevisaFin:
            ' The loop ends when the recordset runs out. Rs is closed before going to CalculaVac.
            If Not (Rs.EOF Or Rs.BOF) Then GoTo ProcesaMov
            Rs.Close()
            Marca = 1
            GoTo CalculaVac
ProcesaMov:
            ' Null fields become "" and "00/00/0000". The "00" start date then falls outside the
            ' window and the row is skipped.
            If IsDBNull(Rs.Fields("TIP_MOVS").Value) Then TipoMov = "" Else TipoMov = CStr(Rs.Fields("TIP_MOVS").Value)
            If IsDBNull(Rs.Fields("FEC_INIC").Value) Then FechaMov = "00/00/0000" Else FechaMov = CStr(Rs.Fields("FEC_INIC").Value)
            ' Fixed positions assume dd/mm/yyyy text. Example: "15/03/2024" gives SigloMov "20",
            ' FechaIniMov "240315" and FechaMov "150324".
            SigloMov = Mid(FechaMov, 7, 2)
            FechaIniMov = Strings.Right(FechaMov, 2) & Mid(FechaMov, 4, 2) & Strings.Left(FechaMov, 2)
            FechaMov = Mid(FechaMov, 1, 2) & Mid(FechaMov, 4, 2) & Strings.Right(FechaMov, 2)
            ' Only type "11" movements that start inside the window from FechaIngAmd to year end
            ' count.
            If Not (FechaIniMov >= FechaIngAmd And FechaIniMov <= FechaFinAnio) Then GoTo FinMov
            If TipoMov <> "11" Then GoTo FinMov
            DiasMov = Val(Rs.Fields("NUM_DIAS").Value)
            FechaCalc = Strings.Left(FechaMov, 4) & SigloMov & Strings.Right(FechaMov, 2)
            Retorno = 1
            ' CalcJuliano turns the start date into a day count in DiasVac. Regreso1 then adds
            ' DiasMov-1 to get the last day, and IniFecha turns that back into ddmmyy.
            GoTo CalcJuliano
Regreso1:
            DiasRef = DiasVac
            DiasVac += DiasMov - 1
            GoTo IniFecha
CompFechas:
            ' Example: a 6-day movement from 15/03/2024 ends on day count 738979, giving
            ' FechaFinDmy "200324" and FechaFinMov "240320".
            FechaFinMov = Strings.Right(FechaFinDmy, 2) & Mid(FechaFinDmy, 3, 2) & Strings.Left(FechaFinDmy, 2)
            ' A movement that spans the whole window is flagged in Traslape and adds no days.
            If FechaIngAmd >= FechaIniMov And FechaFinAnio <= FechaFinMov Then
                Traslape = 1
                GoTo FinMov
            End If
            ' When the end also falls in the window and the start is not before it, SumaDias adds
            ' all DiasMov days.
            If Not (FechaFinMov >= FechaIngAmd And FechaFinMov <= FechaFinAnio) Then GoTo OtroCaso
            If Not (FechaIniMov < FechaIngAmd) Then GoTo SumaDias
            ' This branch subtracts the days between the payroll date and the movement start, each
            ' converted to a day count, from DiasMov.
            FechaCalc = Strings.Left(FechaTxt, 4) & SigloNom & Strings.Right(FechaTxt, 2)
            Retorno = 2
            GoTo CalcJuliano
Regreso2:
            DiasRef = DiasVac
            FechaCalc = Strings.Left(FechaMov, 4) & SigloMov & Strings.Right(FechaMov, 2)
            Retorno = 3
            GoTo CalcJuliano
Regreso3:
            DiasDif = DiasRef - DiasVac
            DiasTomados += DiasMov - DiasDif
            DiasGoz += DiasMov - DiasDif
            GoTo FinMov
SumaDias:
            DiasTomados += DiasMov
            DiasGoz += DiasMov
            GoTo FinMov
OtroCaso:
            ' This branch is for an end date after year end. Example: 6 days from 28/12/2024 end
            ' on 02/01/2025. The day counts 739267 and 739265 differ by 2, so 6-2 = 4 days are
            ' added.
            If Not (FechaIniMov >= FechaIngAmd And FechaIniMov <= FechaFinAnio) Then GoTo FinMov
            If Not (FechaFinMov > FechaFinAnio) Then GoTo FinMov
            ' The century of the end date is taken from the start date.
            FechaCalc = Strings.Left(FechaFinDmy, 4) & SigloMov & Strings.Right(FechaFinDmy, 2)
            Retorno = 4
            GoTo CalcJuliano
Regreso4:
            DiasRef = DiasVac
            FechaCalc = FechaFin
            Retorno = 5
            GoTo CalcJuliano
Regreso5:
            DiasDif2 = DiasRef - DiasVac
            DiasTomados += DiasMov - DiasDif2
            DiasGoz += DiasMov - DiasDif2
FinMov:
            GoTo SigMovSua
' FinMov is where every branch of the movement loop ends, and it leads back to MoveNext.
CalcJuliano:
            ' Converts ddmmyyyy into a running day count: Int((year-1)×365.25 - 1 + day of year).
            ' Example: 15/03/2024 gives 738900.75 - 1 + 75, which Int turns into 738974.
            Contador1 = 1
            DiaIni = Val(Mid(FechaCalc, 1, 2))
            MesIni = Val(Mid(FechaCalc, 3, 2))
            AnioMov = CDbl(CStr(Val(Strings.Right(FechaCalc, 4))))
            ' A day of 0 ends the whole run through Salir, not just this movement.
            If DiaIni = 0 Then GoTo Salir
            AnioFecha = AnioMov
            MesAux = MesIni
            MesOrig = MesIni
            ' Leap years are years divisible by 4, with no century rule.
            If AnioMov / 4 > Int(AnioMov / 4) Then Bis = 0 Else Bis = 1
            AnioMov = CDbl(CStr(AnioMov - 1))
            GoTo CalcMes
CalcDias:
            ' RegMov, the MOVNOM read buffer, is reused here as a scratch string for (year-1)/4.
            RegMov = CStr(AnioMov / 4)
            AniosResto = AnioMov - CDbl(RegMov)
            ' (Y-1)/4 × 366 + 3(Y-1)/4 × 365 works out to (Y-1) × 365.25, so the fraction from
            ' non-multiple-of-4 years is dropped by the Int on the next line.
            DiasVac = CDbl(RegMov) * 366 + AniosResto * 365 - 1
            DiasVac = Int(DiasVac + DiaJuliano)
            ' Retorno acts as a return address. Each caller sets it before jumping to CalcJuliano,
            ' and this dispatch resumes at the matching RegresoN.
            If Retorno = 1 Then GoTo Regreso1
            If Retorno = 2 Then GoTo Regreso2
            If Retorno = 3 Then GoTo Regreso3
            If Retorno = 4 Then GoTo Regreso4
            If Retorno = 5 Then GoTo Regreso5
IniFecha:
            ' IniFecha, CalcAnio and ArmaFecha do the reverse of CalcJuliano: DiasVac becomes day,
            ' month and two-digit year in FechaFinDmy.
            MesCalc = 0
            DiasMesAnt = 0
            GoTo CalcAnio
ArmaFecha:
            CadDia = Strings.Right("00" & Strings.Right(Str(DiaNum), Len(Str(DiaNum)) - 1), 2)
            CadMes = Strings.Right("00" & Strings.Right(Str(MesAnt), Len(Str(MesAnt)) - 1), 2)
            ' The two-digit year comes from Anios+Bandera. For example, 2025 gives "25".
            CadAnio = Strings.Right("00" & Strings.Right(Str(Anios + Bandera), 2), 2)
            FechaFinDmy = CadDia & CadMes & CadAnio
            GoTo CompFechas
CalcMes:
            MesIni -= 1
            ' These are running day totals before each month in a non-leap year, and one is added
            ' for leap years after February.
            If MesIni = 1 Then DiasAcum = 31
            If MesIni = 2 Then DiasAcum = 59
            If MesIni = 3 Then DiasAcum = 90
            If MesIni = 4 Then DiasAcum = 120
            If MesIni = 5 Then DiasAcum = 151
            If MesIni = 6 Then DiasAcum = 181
            If MesIni = 7 Then DiasAcum = 212
            If MesIni = 8 Then DiasAcum = 243
            If MesIni = 9 Then DiasAcum = 273
            If MesIni = 10 Then DiasAcum = 304
            If MesIni = 11 Then DiasAcum = 334
            If MesIni = 12 Then DiasAcum = 365
            If MesIni = 0 Then DiasAcum = 0
            If Bis = 1 And MesIni > 1 Then DiasAcum += 1
            DiaJuliano = DiasAcum + DiaIni
            GoTo CalcDias
CalcAnio:
            ' Example: 739267/365.25 = 2024.004, so Anios is 2024. DiasRef = 506×366 + 1518×365 -
            ' 1 = 739265, which leaves DiaDelAnio 2.
            Anios = Int(DiasVac / 365.25)
            ' Bandera, which was the department-not-found flag, is reused. For any non-negative
            ' count the test holds, so the year used is Anios+1.
            If DiasVac / 365.25 >= Anios Then Bandera = 1 Else Bandera = 0
            AniosBis = Int(Anios / 4)
            AniosNormales = Anios - AniosBis
            DiasRef = AniosBis * 366 + AniosNormales * 365 - 1
            DiaDelAnio = DiasVac - DiasRef
            ' The leap test applies to the resulting calendar year, not to Anios.
            If (Anios + Bandera) / 4 > Int((Anios + Bandera) / 4) Then AnioBis = 0 Else AnioBis = 1
            GoTo BuscaMesN
MesAnterior:
            ' MesAnt keeps the month found, and MesCalc steps back one so DiasMes returns the days
            ' before that month.
            MesAnt = MesCalc
            MesCalc -= 1
            GoTo DiasMes
CalcDia:
            ' Example: day 80 of leap year 2024 falls in March. DiasMesAnt is 60, so DiaNum is 20.
            DiaNum = DiaDelAnio - DiasMesAnt
            GoTo ArmaFecha
BuscaMesN:
            If AnioBis = 1 Then GoTo BuscaMesB
            If DiaDelAnio >= 1 And DiaDelAnio <= 31 Then MesCalc = 1
            If DiaDelAnio >= 32 And DiaDelAnio <= 59 Then MesCalc = 2
            If DiaDelAnio >= 60 And DiaDelAnio <= 90 Then MesCalc = 3
            If DiaDelAnio >= 91 And DiaDelAnio <= 120 Then MesCalc = 4
            If DiaDelAnio >= 121 And DiaDelAnio <= 151 Then MesCalc = 5
            If DiaDelAnio >= 152 And DiaDelAnio <= 181 Then MesCalc = 6
            If DiaDelAnio >= 182 And DiaDelAnio <= 212 Then MesCalc = 7
            If DiaDelAnio >= 213 And DiaDelAnio <= 243 Then MesCalc = 8
            If DiaDelAnio >= 244 And DiaDelAnio <= 273 Then MesCalc = 9
            If DiaDelAnio >= 274 And DiaDelAnio <= 304 Then MesCalc = 10
            If DiaDelAnio >= 305 And DiaDelAnio <= 334 Then MesCalc = 11
            If DiaDelAnio >= 335 And DiaDelAnio <= 365 Then MesCalc = 12
            ' Day 366 of a non-leap year rolls over to 1 January of the next year.
            If DiaDelAnio = 366 Then
                MesCalc = 1
                DiasMesAnt = 0
                DiaDelAnio = 1
                Anios += 1
            End If
            GoTo FinMes
DiasMes:
            If MesCalc = 1 Then DiasMesAnt = 31
            If MesCalc = 2 Then DiasMesAnt = 59
            If MesCalc = 3 Then DiasMesAnt = 90
            If MesCalc = 4 Then DiasMesAnt = 120
            If MesCalc = 5 Then DiasMesAnt = 151
            If MesCalc = 6 Then DiasMesAnt = 181
            If MesCalc = 7 Then DiasMesAnt = 212
            If MesCalc = 8 Then DiasMesAnt = 243
            If MesCalc = 9 Then DiasMesAnt = 273
            If MesCalc = 10 Then DiasMesAnt = 304
            If MesCalc = 11 Then DiasMesAnt = 334
            If MesCalc = 12 Then DiasMesAnt = 365
            If MesCalc = 0 Then DiasMesAnt = 0
            If AnioBis = 1 And MesCalc > 1 Then DiasMesAnt += 1
            GoTo CalcDia
BuscaMesB:
            ' These leap-year ranges are the non-leap ones shifted by one from February on.
            If DiaDelAnio >= 1 And DiaDelAnio <= 31 Then MesCalc = 1
            If DiaDelAnio >= 32 And DiaDelAnio <= 60 Then MesCalc = 2
            If DiaDelAnio >= 61 And DiaDelAnio <= 91 Then MesCalc = 3
            If DiaDelAnio >= 92 And DiaDelAnio <= 121 Then MesCalc = 4
            If DiaDelAnio >= 122 And DiaDelAnio <= 152 Then MesCalc = 5
            If DiaDelAnio >= 153 And DiaDelAnio <= 182 Then MesCalc = 6
            If DiaDelAnio >= 183 And DiaDelAnio <= 213 Then MesCalc = 7
            If DiaDelAnio >= 214 And DiaDelAnio <= 244 Then MesCalc = 8
            If DiaDelAnio >= 245 And DiaDelAnio <= 274 Then MesCalc = 9
            If DiaDelAnio >= 275 And DiaDelAnio <= 305 Then MesCalc = 10
            If DiaDelAnio >= 306 And DiaDelAnio <= 335 Then MesCalc = 11
            If DiaDelAnio >= 336 And DiaDelAnio <= 366 Then MesCalc = 12
FinMes:
            GoTo MesAnterior
        End If
Salir:
        ' FileClose with no arguments closes every file number, including those left open by early
        ' exits.
        FileClose()
        ProgressBar1.Visible = False
        ' Cn is closed only if it still exists and the database file is present, which matches the
        ' test used when it was opened.
        If Cn IsNot Nothing AndAlso Fso.FileExists(RutaSua & "sua.mdb") Then Cn.Close()
    End Sub
End Class
