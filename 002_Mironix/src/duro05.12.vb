' Copies an employee's movement history from the sua.mdb Access database into that employee's
' record in the per-company master file. OTRONOM6_Click reads the company number and settings from
' small text files and opens the master, department and database files. For each 600-byte master
' record, it queries the matching MOVTOS rows and packs them as fixed-width strings into RA1F. It
' then handles those rows earliest date first, patching salary, status, date and discount fields
' in the record and writing it back in place. NUMEROS formats amounts to a fixed width with two
' decimals and returns them through its ByRef string.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Private Sub OTRONOM6_Click()
        'PARA LEER LOS DATOS DE LA EMPRESA 
        Dim ARCHCIA As String
        Dim MIN1 As Double
        ' MCIA.TXT is read from the current working directory, not the La400 folder. Its value
        ' ARCHCIA is the company suffix in every per-company file name below. File number 1 is
        ' reused, so each file is closed before the next open.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ARCHCIA)
        FileClose(1)
        'PARA LEER EL # DE INTERFAZ asadido JULIO 2006
        Dim INTERFAZ As String
        Dim CONCBD As Double
        FileOpen(1, La400.Text & "FEDIA" & ARCHCIA & ".TXT", OpenMode.Input)
        Input(1, INTERFAZ)
        FileClose(1)
        'PARA LEER EL # DE NOMINA DE CANCELACION DE CREDITO asadido JULIO 2011
        FileOpen(1, La400.Text & "VERSUA.TXT", OpenMode.Input)
        Input(1, CONCBD)
        FileClose(1)
        ' The file name takes the last two characters of INTERFAZ, so a value ending in "07" opens
        ' MIN107.TXT.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(INTERFAZ, 2) & ".TXT", OpenMode.Input)
        Input(1, MIN1)
        FileClose(1)
        'PARA LEER LOS DATOS DEL SUA 
        Dim CALMINN As Double
        Dim TEST As Double
        Dim I As Double
        Dim CONT As Double
        Dim REG_PATRONAL As String
        Dim RS_REG As String
        Dim SECTOR_ECO As String
        Dim ID_SUA As String
        Dim NUM_CONTR_SUA As String
        Dim SALINF As Double
        Dim FALTAS As Double
        Dim RP As String
        Dim FAA As String
        Dim FASS As Double
        Dim FASS1 As Double
        Dim NOMBRE As String
        Dim RFC As String
        Dim CURP As String
        Dim ROMPEDORA As String
        Dim CLAVEN As String
        Dim CONCLAVE As Double
        Dim RUTASUA As String
        Dim DADM As String
        Dim M1 As Double
        Dim M2 As Double
        Dim DELFAV As Double
        Dim DELF As String
        Dim DELTL As Double
        Dim REFN3D As String
        Dim CTFD As String
        Dim RANF3D As String
        Dim SIGLO As String
        Dim NUMEROID As String
        Dim TIPOMOV As String
        Dim FECHADEL As String
        Dim MINIMODEL As Double
        Dim FACTORDEL As String
        Dim SALARIODEL As Double
        Dim MOVTAB As String
        Dim SALTAB As Double
        Dim DESTAB As String
        Dim VALDESTAB As Double
        Dim SAMAC As String
        Dim SAMACM As String
        Dim SAMACP1 As String
        Dim SAMACP2 As String
        Dim SAMACDES As String
        Dim SAMACVALDES As String
        Dim ECUAD As String
        Dim ACEP As String
        Dim ARAI As String
        Dim FDAM As String
        Dim CLAVE As String
        Dim CMP2 As String
        Dim FADES1 As Double
        Dim CONTDESAUS2PP As Double
        Dim ACC As String
        Dim CUOTAFIJA As Double
        Dim RPN As String
        Dim PO2N1 As String
        Dim RASATD As String
        Dim ERU As Double
        Dim FAME As Double
        Dim ITRE As Double
        Dim ACT As Double
        Dim BSC As Double
        Dim ACTCOMP As Double
        Dim DME As Double
        Dim DFALTA As Double
        Dim ETRF As Double
        Dim FECBAJA As Double
        Dim BRF As Double
        ' FileGet with StringIsFixedLength True reads as many characters as the string already
        ' holds. These buffers are therefore pre-filled to the exact record lengths: 325 for the
        ' company file, 600 for the master and 150 for the department file.
        Dim DATOPRUEBA As String = New String(" "c, 325)
        Dim TIPO1_ As String = New String(" "c, 242)
        Dim TIPO2_ As String = New String(" "c, 261)
        Dim TIPO3_ As String = New String(" "c, 51)
        Dim REG_MTCN As String = New String(" "c, 600)
        Dim CON_TRBN As String = New String(" "c, 150)
        Dim REGISTROSN As String = New String(" "c, 600)
        FileOpen(1, La400.Text & "CIA" & ARCHCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, DATOPRUEBA, 1, True)
        ID_SUA = Strings.Left(DATOPRUEBA, 155)
        ROMPEDORA = Strings.Right(DATOPRUEBA, 70)
        FileClose(1)
        ' Opening in Random mode creates a missing file, so zero length means new or empty. It is
        ' then rewritten as text holding "C:", so the Input below always finds a value.
        FileOpen(1, La400.Text & "SUADOS" & ARCHCIA & ".TXT", OpenMode.Random, , , 2)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUADOS" & ARCHCIA & ".TXT")
            FileOpen(1, La400.Text & "SUADOS" & ARCHCIA & ".TXT", OpenMode.Output)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SUADOS" & ARCHCIA & ".TXT", OpenMode.Input)
        ' RUTASUA is joined directly to "sua.mdb", so it must end with a path separator; the
        ' default "C:" gives "C:sua.mdb".
        Input(1, RUTASUA)
        FileClose(1)
        FileOpen(1, La400.Text & "INFO.TXT", OpenMode.Input)
        ' DADM must equal "S" before any discount field in the master record is changed.
        Input(1, DADM)
        FileClose(1)
        ' RA1F holds the current employee's packed movements at indexes 1 to CONT-1; index 0 is
        ' not used.
        Dim RA2F(500) As Object
        Dim RA1F(500) As Object
        CONT = 1
        I = 1
        'CONFORMA EL ARCHIVO DE ALTAS DE LA INTERFAZ DE SUA
        FileOpen(2, La400.Text & "MSTNOM" & ARCHCIA & ".TXT", OpenMode.Random, , , 600)
        CALMINN = 1
        ' The prompt appears only for an empty master; otherwise CLAVEN stays empty and control
        ' jumps to DUROCONT5. A cancelled box also returns empty, and the answer only decides
        ' CONCLAVE.
        If LOF(2) / 600 = 0 Then
            CLAVEN = InputBox("Desea teclear a cada trabajador su clave y departamento (S/N)", "Importacion de datos de cada trabajador del SUA.", "N")
        End If
        If CLAVEN = "" Then
            GoTo DUROCONT5
        ElseIf CLAVEN = "N" Then
            CONCLAVE = 1
        Else
            CONCLAVE = 0
        End If
DUROCONT5:
        ' The department file is scanned record by record for each movement to find its pay-period
        ' key.
        FileOpen(3, La400.Text & "MSTDEP" & ARCHCIA & ".TXT", OpenMode.Random, , , 150)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 600 + 1
        ProgressBar1.Visible = True
        FileOpen(4, La400.Text & "ALTAS" & ARCHCIA & ".TXT", OpenMode.Random, , , 600)
        SALINF = 1
        FALTAS = 1
        FASS = 1
        Dim apellidos(5000) As String
        REG_PATRONAL = Strings.Left(ID_SUA, 45)
        RFC = Mid(ID_SUA, 58, 15)
        NUM_CONTR_SUA = Mid(ID_SUA, 86, 14)
        CURP = Mid(ID_SUA, 114, 15)
        NOMBRE = Mid(ID_SUA, 142, 45)
        SECTOR_ECO = Mid(ID_SUA, 198, 15)
        ' RS_REG ends up as ID_SUA characters 86-96, the REG_PATR value used in every query.
        RS_REG += Mid(NUM_CONTR_SUA, 1, 11)
        RP = "    "
        FAA = "  "
        Dim CONEXION As ADODB.Connection
        Dim REGISTROS2 As ADODB.Recordset
        Dim ALTAB As String
        CONEXION = New ADODB.Connection
        REGISTROS2 = New ADODB.Recordset
        Dim NOMBRECOMPLETADB As String
        NOMBRECOMPLETADB = RUTASUA & "sua.mdb"
        Dim fso
        fso = CreateObject("Scripting.FileSystemObject")
        ' FileClose() with no arguments closes every open file number before jumping past the
        ' database work.
        If Not fso.FileExists(RUTASUA & "sua.mdb") Then
            MsgBox("La Base de Datos del sua no existe")
            FileClose()
            GoTo FINALD
        End If
        CONEXION.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & NOMBRECOMPLETADB & "; Jet OLEDB:Database Password=<SUA_DB_PASSWORD>")
        TEST = 1
        FASS1 = 1
CONTINUA1:
        ' After the last employee, the files and the connection are closed, and the flow ends at
        ' CONTINUAF.
        If FASS1 > LOF(2) / 600 Then
            FileClose()
            '----------LIBERA LA MEMORIA DE REGISTROS Y CONEXION
            CONEXION.Close()
            GoTo CONTINUAF
        End If
        FileGet(2, REG_MTCN, FASS1, True)
        ' Characters 38-48 of the master record are matched against NUM_AFIL.
        NUMEROID = Mid(REG_MTCN, 38, 11)
        ' These yyyymmdd markers are reset per employee so one employee's dates never gate the
        ' next; 0 means not seen yet.
        ETRF = 0
        DFALTA = 0
        ERU = 0
        FAME = 0
        BSC = 0
        ACT = 0
        DME = 0
        ACTCOMP = 0
        FECBAJA = 0
        BRF = 0
        ' Single quotes are doubled so the values fit inside SQL literals. The recordset is closed
        ' on EOF, so the next employee can reopen the same object.
        REGISTROS2.Open("select * from MOVTOS where REG_PATR = '" & Replace(RS_REG, "'", "''") & "' and NUM_AFIL = '" & Replace(NUMEROID, "'", "''") & "'", CONEXION, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
CONTINUA:
        ' EOF or BOF is also true for an empty result, so an employee without movements goes
        ' through selection with CONT=1 and simply advances.
        If REGISTROS2.EOF = True Or REGISTROS2.BOF = True Then
            REGISTROS2.Close()
            GoTo CONTINUAV
        End If
        GoTo REGISTROS2X
CONTINUAV:
        ' Each pass picks and consumes one packed entry, so CONT-1 passes handle every movement
        ' once.
        M1 = 1
CONTINUAV1:
        If M1 > CONT - 1 Then GoTo CONTINUAV5
        ' The selection keeps the earliest date among non-blank entries. The first candidate is
        ' taken unconditionally, and later ones only if strictly earlier, so equal dates keep
        ' query order.
        For I = 1 To CONT - 1
            If RA1F(I) <> "" Then
                RANF3D = Mid(RA1F(I), 16, 10)
                ' The two-digit year picks the century: "12" gives 20, "98" gives 19.
                If Strings.Right(RANF3D, 2) <= "25" Then
                    SIGLO = "20"
                Else
                    SIGLO = "19"
                End If
                ' CTFD turns dd/mm/yyyy text into yyyymmdd, e.g. "15/03/2012" becomes "20120315".
                ' Equal-length digit strings make the < test chronological.
                CTFD = SIGLO & Mid(RANF3D, 9, 2) & Mid(RANF3D, 4, 2) & Mid(RANF3D, 1, 2)
                If DELFAV = 0 Then
                    DELFAV = 1
                Else
                    If CTFD < DELF Then GoTo CONTINUAV3
                    GoTo CONTINUAV4
                End If
CONTINUAV3:
                REFN3D = RA1F(I)
                DELTL = I
                DELF = CTFD
CONTINUAV4:
            End If
        Next I
        ' Fields are unpacked at the packing offsets: MINIMODEL is the salary in cents, FACTORDEL
        ' the discount type text, SALARIODEL the discount value.
        NUMEROID = Mid(REFN3D, 1, 11)
        TIPOMOV = Mid(REFN3D, 13, 2)
        FECHADEL = Mid(REFN3D, 16, 10)
        MINIMODEL = Val(Mid(REFN3D, 27, 10))
        FACTORDEL = Trim(Mid(REFN3D, 38, 20))
        SALARIODEL = Val(Mid(REFN3D, 59, 10))
        GoTo SEGUIRJU
CONTINUAV2:
        ' Blanking the chosen slot keeps it out of later passes, and the reset makes the next pass
        ' restart its search.
        RA1F(DELTL) = ""
        DELF = ""
        DELFAV = 0
        REFN3D = ""
        M1 += 1
        GoTo CONTINUAV1
CONTINUAV5:
        DELFAV = 0
        DELF = ""
        NUMEROID = ""
        TIPOMOV = ""
        FECHADEL = ""
        MINIMODEL = 0
        FACTORDEL = ""
        SALARIODEL = 0
        ' The next employee overwrites RA1F from index 1; older slots beyond the new count are
        ' never read, since loops stop at CONT-1.
        CONT = 1
        ProgressBar1.Value = FASS1
        FASS1 += 1
        GoTo CONTINUA1
REGISTROS2X:
        ' Nulls become "", "00/00/0000" or 0, so packing never meets DBNull.
        If IsDBNull(REGISTROS2.Fields("NUM_AFIL").Value) = True Then
            ALTAB = ""
        Else
            ALTAB = REGISTROS2.Fields("NUM_AFIL").Value
        End If
        If IsDBNull(REGISTROS2.Fields("TIP_MOVS").Value) = True Then
            MOVTAB = ""
        Else
            MOVTAB = REGISTROS2.Fields("TIP_MOVS").Value
        End If
        If IsDBNull(REGISTROS2.Fields("FEC_INIC").Value) = True Then
            RANF3D = "00/00/0000"
        Else
            RANF3D = REGISTROS2.Fields("FEC_INIC").Value
        End If
        If IsDBNull(REGISTROS2.Fields("SAL_MOVT").Value) = True Then
            SALTAB = 0
        Else
            ' The salary is scaled to whole cents, e.g. 123.45 becomes 12345.
            SALTAB = Val(CStr(REGISTROS2.Fields("SAL_MOVT").Value * 100))
        End If
        If MOVTAB = "15" Or MOVTAB = "17" Or MOVTAB = "18" Or MOVTAB = "19" Then
            DESTAB = REGISTROS2.Fields("TIP_DES").Value
            VALDESTAB = Val(REGISTROS2.Fields("VAL_DES").Value)
        Else
        End If
        ' Packed layout: affiliation number at 1-11 (zero-padded), type at 13-14, date at 16-25,
        ' salary cents at 27-36, discount type at 38-57 and discount value at 59-68. Str's leading
        ' sign space is stripped with Right(Len-1).
        SAMAC = Strings.Right("00000000000" & ALTAB, 11)
        SAMACM = Strings.Right("00" & MOVTAB, 2)
        SAMACP1 = RANF3D
        SAMACP2 = Strings.Right("0000000000" & Strings.Right(Str(SALTAB), Len(Str(SALTAB)) - 1), 10)
        SAMACDES = Strings.Left(DESTAB & "                    ", 20)
        SAMACVALDES = Strings.Right("0000000000" & Strings.Right(Str(VALDESTAB), Len(Str(VALDESTAB)) - 1), 10)
        RA1F(CONT) = SAMAC & " " & SAMACM & " " & SAMACP1 & " " & SAMACP2 & " " & SAMACDES & " " & SAMACVALDES
        CONT += 1
        REGISTROS2.MoveNext()
        GoTo CONTINUA
SEGUIRJU:
        ' ECUAD is ddmmyy, e.g. "15/03/2012" becomes "150312", the form stored at 73-78 and
        ' 117-122.
        ECUAD = Mid(FECHADEL, 1, 2) & Mid(FECHADEL, 4, 2) & Mid(FECHADEL, 9, 2)
        ' The discount type text becomes the one-character code written at position 80; any other
        ' text passes through unchanged.
        If FACTORDEL = "Veces S.M." Then FACTORDEL = "2"
        If FACTORDEL = "Factor de Descuento" Then FACTORDEL = "3"
        If FACTORDEL = "Cuota Fija" Then FACTORDEL = "0"
        If FACTORDEL = "Porcentaje" Then FACTORDEL = "1"
        ACEP = "0"
        ARAI = "A"
        ' Record characters 142-143 are matched against department characters 4-5, and a match
        ' takes CLAVE from character 131. With no match, CLAVE keeps its earlier value.
        FDAM = Mid(REG_MTCN, 142, 2)
        M2 = 1
CONTINUAOJUC:
        If M2 > LOF(3) / 150 Then GoTo CONTINUARO
        FileGet(3, CON_TRBN, M2, True)
        If Mid(CON_TRBN, 4, 2) = FDAM Then GoTo ENCONTRODAM
        M2 += 1
        GoTo CONTINUAOJUC
ENCONTRODAM:
        CLAVE = Mid(CON_TRBN, 131, 1)
CONTINUARO:
        ' Cents are turned back into an amount for the salary field at 61-72: 12345 becomes "
        ' 123.45".
        FADES1 = MINIMODEL / 100
        CONTDESAUS2PP = 12
        NUMEROS(CMP2, FADES1, CONTDESAUS2PP)
        ACC = CMP2
        ' PO2N1 and RPN are computed only for types 15, 17, 18 and 19.
        If TIPOMOV = "15" Or TIPOMOV = "17" Or TIPOMOV = "18" Or TIPOMOV = "19" Then
        Else
            GoTo MODDELELEDD
        End If
        ' Code "0" turns a monthly amount into a pay-period amount: amount/30.4 times the days for
        ' CLAVE (0,6,7→7; 1,4→14; 2,5→15.2; 3→30.4), rounded half up to cents. For example, 608
        ' with CLAVE "1" gives 280.00.
        If FACTORDEL = "0" Then
            If CLAVE = "0" Then SALARIODEL = Int(SALARIODEL / 30.4 * 7 * 100 + 0.5) / 100
            If CLAVE = "1" Then SALARIODEL = Int(SALARIODEL / 30.4 * 14 * 100 + 0.5) / 100
            If CLAVE = "2" Then SALARIODEL = Int(SALARIODEL / 30.4 * 15.2 * 100 + 0.5) / 100
            If CLAVE = "3" Then SALARIODEL = Int(SALARIODEL / 30.4 * 30.4 * 100 + 0.5) / 100
            If CLAVE = "4" Then SALARIODEL = Int(SALARIODEL / 30.4 * 14 * 100 + 0.5) / 100
            If CLAVE = "5" Then SALARIODEL = Int(SALARIODEL / 30.4 * 15.2 * 100 + 0.5) / 100
            If CLAVE = "6" Then SALARIODEL = Int(SALARIODEL / 30.4 * 7 * 100 + 0.5) / 100
            If CLAVE = "7" Then SALARIODEL = Int(SALARIODEL / 30.4 * 7 * 100 + 0.5) / 100
        End If
        ' The same period scaling is applied to 7.5 for every factor. CLAVE "0" gives 1.727,
        ' rounded to 1.73, which becomes "    1.73" in RPN.
        If CLAVE = "0" Then CUOTAFIJA = Int(7.5 / 30.4 * 7 * 100 + 0.5) / 100
        If CLAVE = "1" Then CUOTAFIJA = Int(7.5 / 30.4 * 14 * 100 + 0.5) / 100
        If CLAVE = "2" Then CUOTAFIJA = Int(7.5 / 30.4 * 15.2 * 100 + 0.5) / 100
        If CLAVE = "3" Then CUOTAFIJA = Int(7.5 / 30.4 * 30.4 * 100 + 0.5) / 100
        If CLAVE = "4" Then CUOTAFIJA = Int(7.5 / 30.4 * 14 * 100 + 0.5) / 100
        If CLAVE = "5" Then CUOTAFIJA = Int(7.5 / 30.4 * 15.2 * 100 + 0.5) / 100
        If CLAVE = "6" Then CUOTAFIJA = Int(7.5 / 30.4 * 7 * 100 + 0.5) / 100
        If CLAVE = "7" Then CUOTAFIJA = Int(7.5 / 30.4 * 7 * 100 + 0.5) / 100
        FADES1 = CUOTAFIJA
        CONTDESAUS2PP = 8
        NUMEROS(CMP2, FADES1, CONTDESAUS2PP)
        RPN = CMP2
        CONTDESAUS2PP = 12
        FADES1 = SALARIODEL
        ' PO2N1 is 12 wide with four decimals and no rounding. The position of the dot decides the
        ' padding: 280 gives "    280.0000" and 1.5 gives "      1.5000".
        CMP2 = Str(FADES1)
        CMP2 = Strings.Right(CMP2, Len(CMP2) - 1)
        CMP2 = Strings.Right(Space(CONTDESAUS2PP) & CMP2, CONTDESAUS2PP)
        If Mid(CMP2, CONTDESAUS2PP - 4, 1) = "." Then
        ElseIf Mid(CMP2, CONTDESAUS2PP - 3, 1) = "." Then
            CMP2 = Strings.Right(Space(CONTDESAUS2PP) & CMP2 & "0", CONTDESAUS2PP)
        ElseIf Mid(CMP2, CONTDESAUS2PP - 2, 1) = "." Then
            CMP2 = Strings.Right(Space(CONTDESAUS2PP) & CMP2 & "00", CONTDESAUS2PP)
        ElseIf Mid(CMP2, CONTDESAUS2PP - 1, 1) = "." Then
            CMP2 = Strings.Right(Space(CONTDESAUS2PP) & CMP2 & "000", CONTDESAUS2PP)
        Else
            CMP2 = Strings.Right(Space(CONTDESAUS2PP) & CMP2 & ".0000", CONTDESAUS2PP)
        End If
        PO2N1 = CMP2
MODDELELEDD:
        ' Mid assignments overwrite characters in place without changing the length, so the record
        ' stays 600 characters for FilePut.
        RASATD = REG_MTCN
        If Strings.Right(ECUAD, 2) <= "25" Then
            SIGLO = "20"
        Else
            SIGLO = "19"
        End If
        ' Movements arrive in date order, so ERU, FAME and ITRE hold the latest 07, 08 and 13 date
        ' seen for this employee.
        If TIPOMOV = "07" Then
            ERU = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        End If
        If TIPOMOV = "08" Then
            FAME = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        End If
        If TIPOMOV = "13" Then
            ITRE = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        End If
        ' ETRF is the ERU left by the previous movement, so a 07 writes the salary only if it is
        ' dated later than the prior 07.
        If TIPOMOV = "07" And ERU > ETRF Then
            Mid(RASATD, 61, 12) = ACC
            DFALTA = 1
        End If
        If TIPOMOV = "13" And ERU < ITRE And FAME < ITRE Then
            Mid(RASATD, 61, 12) = ACC
        End If
        If TIPOMOV = "08" And FAME > ERU Then
            Mid(RASATD, 61, 12) = ACC
        End If
        ' A 02 sets status "I" at character 5 and stores its ddmmyy at 117-122, which FECBAJA
        ' reads back below.
        If TIPOMOV = "02" Then
            Mid(RASATD, 5, 1) = "I"
            Mid(RASATD, 117, 6) = ECUAD
        End If
        If TIPOMOV = "15" Or TIPOMOV = "18" Or TIPOMOV = "19" Then ACT = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        If TIPOMOV = "16" Then BSC = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        If TIPOMOV = "17" Then ACTCOMP = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        ' Discount fields (factor at 80, amount at 81-92, quota at 414-421) change only when the
        ' movement is the newest among its group and DADM is "S". A later 16 zeroes them.
        If (TIPOMOV = "15" Or TIPOMOV = "18" Or TIPOMOV = "19") And ACT > BSC And ACT > ACTCOMP And DADM = "S" Then
            Mid(RASATD, 80, 1) = FACTORDEL
            Mid(RASATD, 81, 12) = PO2N1
            Mid(RASATD, 414, 8) = RPN
        End If
        If TIPOMOV = "16" And BSC > ACT And DADM = "S" Then
            Mid(RASATD, 80, 1) = "0"
            Mid(RASATD, 81, 12) = "         .00"
            Mid(RASATD, 414, 8) = "     .00"
        End If
        If TIPOMOV = "17" And ACTCOMP > BSC And DADM = "S" Then
            'ASIGNA FACTOR DE DESCUENTO ESTABLECIDO POR EL USUARIO YA QUE EL TRABAJADOR SOLICITA APLICAR SU ANTIGUEDAD EN REEMPLAZO DE LA PLAZA DE BASE
            Mid(RASATD, 80, 1) = FACTORDEL
            Mid(RASATD, 81, 12) = PO2N1
            Mid(RASATD, 414, 8) = RPN
        End If
        ' The stored ddmmyy is rebuilt as yyyymmdd, e.g. "150312" becomes 20120315.
        If TIPOMOV = "02" Then FECBAJA = Val(SIGLO & Mid(RASATD, 121, 2) & Mid(RASATD, 119, 2) & Mid(RASATD, 117, 2))
        BRF = Val(SIGLO & Mid(ECUAD, 5, 2) & Mid(ECUAD, 3, 2) & Mid(ECUAD, 1, 2))
        ' An 08 after the latest 02 reactivates the record: status "A" and the 02 date cleared.
        ' The salary is written only if the 08 follows the last 07, and CONCBD=2 skips writing the
        ' date at 73-78.
        If TIPOMOV = "08" And BRF > FECBAJA Then
            If TIPOMOV = "08" And FAME > ERU Then
                If TIPOMOV = "08" And CONCBD <> 2 Then
                    Mid(RASATD, 61, 12) = ACC
                    Mid(RASATD, 73, 6) = ECUAD
                    Mid(RASATD, 5, 1) = "A"
                    Mid(RASATD, 117, 6) = "000000"
                End If
                If TIPOMOV = "08" And CONCBD = 2 Then
                    Mid(RASATD, 61, 12) = ACC
                    Mid(RASATD, 5, 1) = "A"
                    Mid(RASATD, 117, 6) = "000000"
                End If
            Else
                If TIPOMOV = "08" And CONCBD <> 2 Then
                    Mid(RASATD, 73, 6) = ECUAD
                    Mid(RASATD, 5, 1) = "A"
                    Mid(RASATD, 117, 6) = "000000"
                End If
                If TIPOMOV = "08" And CONCBD = 2 Then
                    Mid(RASATD, 5, 1) = "A"
                    Mid(RASATD, 117, 6) = "000000"
                End If
            End If
        End If
        ' An 08 that leaves the status "I" still records its date at 73-78 unless CONCBD is 2.
        If TIPOMOV = "08" And Mid(RASATD, 5, 1) = "I" And CONCBD <> 2 Then Mid(RASATD, 73, 6) = ECUAD
        REG_MTCN = RASATD
        ' The record is written back at the same number, and REG_MTCN feeds the next movement, so
        ' the changes build up across passes.
        FilePut(2, REG_MTCN, FASS1, True)
        ETRF = ERU
        GoTo CONTINUAV2
CONTINUAF:
        FileClose()
' This point is reached both at the normal end and when the database is missing.
FINALD:
        FileClose()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' RUT is rounded half up to cents and returned through ByRef IM, right-aligned to width t. For
    ''' example, 1.7269 with t=8 gives "    1.73".
    ''' </summary>
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Str's first character is a space or a minus sign; dropping it loses the sign, which is
        ' restored below.
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) & IM, t)
        ' A dot at t-2 means two decimals and at t-1 one decimal (pad with "0"); otherwise ".00"
        ' is added. So 5 gives "5.00" and 0.5 gives ".50".
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "0", t)
        Else
            IM = Strings.Right(Space(t) & IM & ".00", t)
        End If

        ' A negative value gets "-" in the first column: -5 with t=12 gives "-" followed by seven
        ' spaces and "5.00".
        If RUT < 0 Then Mid(IM, 1, 1) = "-"

    End Function
End Class
