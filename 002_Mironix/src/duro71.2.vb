Option Strict Off
Option Explicit On
Imports System.IO.Directory
Imports ADODB
Partial Friend Class duro71
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when either date is rejected, since the result is never set on those paths,
    ''' and True on every other path, including when it reports that the department does not exist.
    ''' </summary>
    Private Function recibos() As Boolean
        Dim Cia As String

        Dim Matr As Double
        Dim Cont As Double
        Dim exis As Double
        Dim Porciento As Double
        Dim Fecha As String
        Dim fe1, Fe2 As String
        Dim Rango As String
        Dim EncSal As Double
        Dim nr, vi, vd, inca As String
        Dim qui As String
        Dim vqu As String
        Dim DatFed As String
        Dim DatPer As String
        Dim Lim As Double, fedina As String
        Dim vifed As String
        Dim Ex200 As String
        Dim grupo As Double
        Dim canr As Double
        Dim pag As Double
        Dim fecas, varp, Deny As String
        Dim MArch As String
        Dim ac As String
        Dim Dds As String
        Dim dsd As String
        Dim tot1 As Double
        Dim Linea1 As String
        Dim lin2 As String
        Dim ved As String
        Dim DesTsi, VdeTsi, DesTnt, VdeTnt, tscu, tint As String
        Dim temp, temp1 As String
        Dim asignacione, rfc As String
        Dim fed, pre, Sueldo As String
        Dim asie, suedia, fesc, Clavesar As String
        Dim SueOr, gra, mat As String
        Dim umc() As String
        Dim sbp5, sbp6 As Double
        Dim nii, regaux As Double
        Dim vdessue, vbasue, vaguisue As String
        Dim grupodes, grupobas, grupoagu As String
        Dim numdia As Double
        Dim dep As String
        Dim TFON, TSNT, TELE, ISSS, AFP, apv As String
        Dim CDE, CPV, DGT, AG1, AG2, AG3 As String
        Dim recar, FAI, Ver As String
        Dim SUELL, TCAN, ApISR, SueIm, Retenido, AP As String
        Dim ORIGINA, DivTra, MAR, VAlF, MTOCRE, depa, codD As String
        Dim Eng, PROD, CPRO, CAUS, CAMB, isr, TXt As String
        Dim tot2, tot3, Chk1, chk2 As Double
        Dim DiaAc, nombre As String

        '********* Sub principal *******************
        '********* almacena los grupos de meses ****
        '********* en que van los recibos **********

        If Text3.Text = "" Then Text3.Text = "00"

        ' FECHAS leaves Lim at zero for an accepted date; any other value shows a message, selects
        ' the combo's text and leaves with nothing written.
        Rango = Combo1.Text : Call FECHAS(Rango, Lim)
        If Lim = 0 Then GoTo Sig1
        MsgBox("La fecha esta incorrecta")
        Combo1.Focus()
        Combo1.SelectionStart = 0
        Combo1.SelectionLength = Len(Combo1.Text)
        Exit Function
Sig1:
        Rango = Combo2.Text : Call FECHAS(Rango, Lim)
        If Lim = 0 Then GoTo Sig2
        MsgBox("La fecha esta incorrecta")
        Combo2.Focus()
        Combo2.SelectionStart = 0
        Combo2.SelectionLength = Len(Combo2.Text)
        Exit Function
Sig2:
        '*** Variables que definen la estructura de los
        '*** archivos que se van abrir

        MArch = New String(" "c, 600)
        ac = New String(" "c, 600)
        Dds = New String(" "c, 150)
        Ex200 = New String(" "c, 600)
        DatPer = New String(" "c, 72)
        DatFed = New String(" "c, 72)
        inca = New String(" "c, 325)

        '*** lee datos de los archivos de control
        FileOpen(1, (La400.Text & "GRUPO.TXT"), OpenMode.Input)
        ' A nonzero grupo enables selection by the group typed in Text2.
        Input(1, grupo)
        FileClose(1)
        FileOpen(1, (La400.Text & "HEXENT.TXT"), OpenMode.Input)
        Input(1, pag)
        FileClose(1)
        ' The company code read here is appended to every company-specific file name below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cia)
        FileClose(1)
        '*** lee datos del archivo de deducciones


        FileOpen(1, La400.Text & "DEDUCA" & Cia & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, DatFed, 1, True)
        FileClose()
        ' The six fields are 9 characters each at a 12-character stride (positions 1, 13, 25, 37,
        ' 49, 61) of the first 72-byte record.
        TFON = Mid(DatFed, 1, 9)
        TSNT = Mid(DatFed, 13, 9)
        TELE = Mid(DatFed, 25, 9)
        ISSS = Mid(DatFed, 37, 9)
        AFP = Mid(DatFed, 49, 9)
        apv = Mid(DatFed, 61, 9)
        FileClose(1)

        '*** lee datos del archivo de percepciones


        FileOpen(1, La400.Text & "PERCEA" & Cia & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, DatPer, 1, True)
        FileClose()
        CDE = Mid(DatPer, 1, 9)
        CPV = Mid(DatPer, 13, 9)
        DGT = Mid(DatPer, 25, 9)
        AG1 = Mid(DatPer, 37, 9)
        AG2 = Mid(DatPer, 49, 9)
        AG3 = Mid(DatPer, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cia)
        FileClose(1)
        Porciento = 1
        ReDim umc(100)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, dep)
        FileClose(1)

        '*** lee datos del archivo de la compania
        FileOpen(1, La400.Text & "CIA" & Cia & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, inca, 1, True)
        ' Only the first 255 characters are sliced; nr is cut to its first 40 characters after the
        ' three 15-character fields are taken.
        nr = Strings.Left(inca, 255)
        FileClose(1)
        vd = Mid(nr, 58, 15)
        vi = Mid(nr, 86, 15)
        ved = Mid(nr, 114, 15)
        nr = Mid(nr, 1, 40)
        FileClose(1)
        recar = "0000000000"
        '**** lee fecha de corte al cual se
        '**** le imprimiran los recibos
        FileOpen(1, (La400.Text & "FEDIA" & Cia & ".TXT"), OpenMode.Input)
        Input(1, Fecha)
        FileClose(1)
        FileOpen(2, (La400.Text & "MSTNOM" & Cia & ".TXT"), OpenMode.Random, , , 600)
        ' File 4 holds 150-byte department records read by the loop at empleado.
        FileOpen(4, (La400.Text & "MSTDEP" & Cia & ".TXT"), OpenMode.Random, , , 150)
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"

        ' Group selection applies only when grupo is nonzero and Text2 is not empty; otherwise
        ' Text3 and Text4 decide.
        If (grupo = 0) Then GoTo nagrupa

        vqu = Text2.Text
        If vqu <> "" Then GoTo numeros
        GoTo nagrupa
numeros:
        ' The group is padded to two digits ("5" becomes "05"); Cont = 1 makes Paso8 return to
        ' Paso1 once the department scan ends.
        vqu = Strings.Right("00" & vqu, 2)
        Matr = 1
        Cont = 1
        GoTo empleado

nagrupa:
        Dim vque As String
        ' For example, Text3 "3" and Text4 "12" give vque "0312".
        vque = Strings.Right("00" & Text3.Text, 2) + Text4.Text
Paso1:
        If vque = "" Then GoTo Siguiente1
        Cont = 0
        Matr = 0
        exis = 1
        EncSal = 1
        qui = Strings.Left(vque, 2)
        qui = Strings.Right("00" & qui, 2)
        ' Department "00" means none was chosen, so the scan starts at once and only Text4 is
        ' compared.
        If qui = "00" Then GoTo Siguiente1
        Matr = 1
        ' Cont = 2 sends Paso8 to Siguiente, which stops with a message when the department was
        ' not found (EncSal still 1).
        Cont = 2
        GoTo empleado
Siguiente:
        If EncSal = 1 Then
            EncSal = 0
            MsgBox("El Departamento no existe.")
            GoTo Etiqueta
        End If
Siguiente1:
        fe1 = Combo1.Text
        Fe2 = Combo2.Text
        FAI = "NOM" & Strings.Right(Fecha, 2) & Cia & ".TXT"
        FileOpen(3, (La400.Text & FAI), OpenMode.Random, , , 600)
        exis = 1

        ' An empty period file closes every open file and returns True without recreating NOMAS.
        If (LOF(3) / 600) = 0 Then FileClose() : GoTo FINPOS

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' Opening before Kill makes sure the file exists so Kill does not fail; the second open
        ' starts an empty output file.
        FileOpen(1, La400.Text & "NOMAS" & Cia & ".TXT", OpenMode.Random, , , 600)
        FileClose(1)
        Kill(La400.Text & "NOMAS" & Cia & ".TXT")
        FileOpen(1, La400.Text & "NOMAS" & Cia & ".TXT", OpenMode.Random, , , 600)
        sbp6 = 1
        sbp5 = 0
        tot1 = 1
        nii = 1
        regaux = 1
        Linea1 = "######.##"
        lin2 = "#####.##"

        ' The three character pairs are reversed ("150324" becomes "240315"); varp is reordered
        ' the same way, so the string comparisons test the last pair first.
        fe1 = Strings.Right(fe1, 2) & Mid(fe1, 3, 2) & Strings.Left(fe1, 2)
        Fe2 = Strings.Right(Fe2, 2) & Mid(Fe2, 3, 2) & Strings.Left(Fe2, 2)

Paso2:
        ' Past the last record, control goes to Paso6 and Etiqueta, which close all files.
        If exis > LOF(3) / 600 Then
            regaux = 1
            GoTo Paso6
        End If
        FileGet(3, Ex200, exis, True)
        Ver = Ex200
        ved = Mid(Ver, 26, 8)
        tint = Mid(Ver, 481, 8)
        tscu = Mid(Ver, 36, 11)
        vaguisue = Mid(Ver, 48, 11)
        vbasue = Mid(Ver, 60, 11)
        vdessue = Mid(Ver, 72, 11)
        DesTsi = Mid(Ver, 156, 11)
        VdeTsi = Mid(Ver, 108, 11)
        VdeTnt = Mid(Ver, 84, 11)
        DesTnt = Mid(Ver, 96, 11)
        ' dsd is never assigned in this method, so prefixing it leaves each slice as read.
        grupodes = dsd & Mid(Ver, 501, 8)
        grupobas = dsd & Mid(Ver, 509, 8)
        grupoagu = dsd & Mid(Ver, 517, 8)
        SueOr = dsd & Mid(Ver, 525, 8)
        gra = dsd & Mid(Ver, 533, 8)
        mat = dsd & Mid(Ver, 541, 8)
        asie = Mid(Ver, 222, 11)
        suedia = Mid(Ver, 234, 11)
        fesc = Mid(Ver, 246, 11)
        Clavesar = Mid(Ver, 438, 11)
        Sueldo = Mid(Ver, 258, 11)
        fed = Mid(Ver, 270, 11)
        pre = dsd & Mid(Ver, 281, 8)
        asignacione = dsd & "     .00"
        rfc = Mid(Ver, 180, 11)
        fedina = dsd & Mid(Ver, 289, 8)
        SUELL = dsd & Mid(Ver, 345, 8)
        TFON = dsd & Mid(Ver, 353, 8)
        TCAN = dsd & Mid(Ver, 361, 8)
        ApISR = dsd & Mid(Ver, 449, 8)
        SueIm = Mid(Ver, 84, 11)
        Retenido = Mid(Ver, 270, 11)
        If dep <> "S" Then VdeTnt = "       0.00" : SueIm = "       0.00" : AP = Mid(Ver, 84, 11)
        ORIGINA = dsd & Mid(Ver, 417, 8)
        DivTra = dsd & Mid(Ver, 337, 8)
        MAR = Mid(Ver, 120, 11)
        VAlF = Mid(Ver, 144, 11)
        MTOCRE = dsd & Mid(Ver, 409, 8)
        depa = dsd & Mid(Ver, 457, 8)
        codD = dsd & Mid(Ver, 465, 8)
        vifed = Mid(Ver, 131, 12)
        Eng = Mid(Ver, 168, 11)
        PROD = Mid(Ver, 191, 2)
        CPRO = Mid(Ver, 374, 11)
        CAUS = Mid(Ver, 386, 11)
        CAMB = Mid(Ver, 398, 11)
        ' A leading minus sign routes vifed to isr; otherwise it goes to TXt and isr is zero.
        If Strings.Left(vifed, 1) = "-" Then
            isr = Strings.Right(vifed, 11) : TXt = "      0.0"
        Else
            TXt = Strings.Right(vifed, 11) : isr = "        .00"
        End If
        ' Val reads each slice up to its first non-numeric character and gives 0 for blanks.
        tot2 = Val(rfc) + Val(asie) + Val(suedia) + Val(tscu) + Val(fesc) + Val(Clavesar) + Val(Sueldo) + Val(vbasue) + Val(vaguisue) + Val(DesTnt) + Val(vdessue) + Val(grupodes) + Val(grupobas) + Val(grupoagu) + Val(VdeTnt) + Val(Retenido) + Val(CPRO) + Val(CAUS) + Val(CAMB)

        tot3 = Val(MAR) + tot2 + Val(isr)
        ' A record whose amounts all add to zero is skipped and never written.
        If tot3 = 0 Then GoTo Paso4
        ' Deny is the two characters at 191 followed by the first four characters; varp is the
        ' record's six-character date from position 12, reordered like fe1.
        Deny = Mid(Ver, 191, 2) & Mid(Ver, 1, 4)
        varp = Mid(Ver, 12, 6) : varp = Strings.Right(varp, 2) & Mid(varp, 3, 2) & Mid(varp, 1, 2)
        Call DIAMES(DiaAc, varp, numdia)
        Chk1 = Val(Strings.Left(varp, 2))
        If chk2 < 0 Then
            fecas = Mid(varp, 3, 2) : fecas = Val(fecas) : fecas = fecas + 1
            fecas = Str(CDbl(fecas)) : fecas = Strings.Right("00" & Strings.Right(fecas, Len(fecas) - 1), 2) : Mid(varp, 3, 2) = fecas
        End If
        ' Group selection is checked first, then no selection (date only), then a chosen
        ' department, then Text4 alone.
        If vqu <> "" Then GoTo suma
        If vque = "" Then GoTo Siguiente2
        If qui <> "00" Then GoTo Sigu1
        ' With qui "00", Text4 is compared with Deny from its third character: vque "0012" needs
        ' Mid(Deny, 3, 2) = "12". With Text4 empty, both sides are zero-length, so every record in
        ' range passes.
        If varp >= fe1 And varp <= Fe2 And Mid(Deny, 3, Len(vque) - 2) = Strings.Right(vque, Len(vque) - 2) Then GoTo pone
        GoTo Paso4
Sigu1:
        ' vque "0312" needs Deny to start with "0312"; vque "03" needs only the department.
        If varp >= fe1 And varp <= Fe2 And Mid(Deny, 1, Len(vque)) = vque Then GoTo pone
        GoTo Paso4
        '******  Verifica el departamento
        '******  a imprimir
Siguiente2:
        If varp >= fe1 And varp <= Fe2 Then GoTo pone
        GoTo Paso4


        '******  Verifica cada grupo de departamentos
suma:
        Dim ext As Double
        ' umc(1) to umc(Porciento - 1) hold the department codes collected for the group.
        For ext = 1 To Porciento - 1
            If varp >= fe1 And varp <= Fe2 And Mid(Deny, 1, 2) = umc(ext) Then GoTo pone
        Next ext
        GoTo Paso4

pone:
        MArch = Ex200
        canr = canr + 1
        ' Output records are numbered 1, 2, 3... in the order they pass; canr counts them.
        FilePut(1, MArch, CInt(regaux), True)
        regaux = regaux + 1
Paso4:
        ' The bar's Maximum is the record count, so exis stays within range until the loop ends.
        ProgressBar1.Value = exis
        exis = exis + 1
        GoTo Paso2

empleado:
        ' The department file is scanned linearly from Matr. Reaching its end sets EncSal = 1,
        ' which means not found in department mode and scan finished in group mode.
        If Matr > LOF(4) / 150 Then
            EncSal = 1
            GoTo Paso8
        End If
        '*** lee el archivo de departamentos
        FileGet(4, Dds, Matr, True)
        '*** ciclo para examinar la asignacion
        '*** del departamento

        If qui = "" Then GoTo Sigr1

        If Mid(Dds, 4, 2) <> qui Then GoTo Paso5

        temp = Mid(Dds, 12, 40)
        GoTo Paso7
Sigr1:
        temp1 = Mid(Dds, 6, 2)
        ' Each department whose characters 6-7 equal the group adds its code (characters 4-5) to
        ' umc. umc was sized 0 to 100, so indices 1 to 100 are available.
        If temp1 <> vqu Then GoTo Paso5
        nombre = Mid(Dds, 132, 2)
        umc(Porciento) = Mid(Dds, 4, 2)
        temp = Mid(Dds, 82, 10) & Mid(Dds, 134, 17)
        Porciento = Porciento + 1
        GoTo Paso5

Paso7:
        ' Clearing EncSal keeps Siguiente from reporting a missing department.
        nombre = Mid(Dds, 132, 2)
        EncSal = 0
        GoTo Paso8

Paso5:
        Matr = Matr + 1
        GoTo empleado
Paso8:
        If Cont = 1 Then GoTo Paso1
        If Cont = 2 Then GoTo Siguiente
Paso6:
Etiqueta:
        ' FileClose with no number closes every open file (1 to 4).
        FileClose()

FINPOS:
        ProgressBar1.Visible = False
        Return True
    End Function

    ''' <summary>
    ''' Enter moves focus to Text3.
    ''' </summary>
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
    ''' On Enter, checks that the department typed in Text3 exists by binary search over MSTDEP on
    ''' characters 4-5. This relies on that file being sorted ascending by that code.
    ''' </summary>
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Vif As String
        Dim datosde As String
        Dim fpag, fpag1, vd As String
        Dim h, h1, EncSal As Double

        If KeyAscii = 13 Then
            datosde = New String(" "c, 150)

            '*** lee la compania del archivo MCIA.TXT
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Vif)
            FileClose(1)

            ' MSTDEP is opened as file 3, so the FileGet below reads department records.
            FileOpen(3, La400.Text & "MSTDEP" & Vif & ".TXT", OpenMode.Random, , , 150)

            fpag1 = Strings.Right("00" & Text3.Text, 2)

            GoTo D20:
D10:
            ' Not found: shows a message and returns focus to Text3.
            If EncSal = 1 Then EncSal = 0 : MsgBox("El Departamento no existe.") : Text3.Focus() : GoTo apa2:
            Text4.Focus()

            GoTo apa2:
D20:
            ' The search starts at the last record, with a step equal to the record count that
            ' halves on every probe. With 8 records, a code greater than the target moves h from 8
            ' to Int(8 - 4 + 0.5) = 4, then the step falls to 2, 1, 0.5 and so on.
            h = LOF(3) / 150
            h1 = h
Re_alizaD:
            ' An empty file gives h = 0. It is raised to 1, which exceeds the count, so the
            ' department is reported missing.
            If h < 1 Then h = 1
            If h > LOF(3) / 150 Then EncSal = 1 : GoTo D10
            FileGet(3, datosde, h, True)
            ' The search gives up once the step drops below 0.01; from 8 records that takes about
            ' ten probes.
            If h1 < 0.01 Then EncSal = 1 : GoTo D10
            h1 = h1 / 2
            fpag = Mid(datosde, 4, 2)
            ' A match jumps to D10 with EncSal still 0, which moves focus to Text4.
            vd = Mid(datosde, 4, 2) : If fpag > fpag1 Then h = Int(h - h1 + 0.5) Else If fpag < fpag1 Then h = Int(h + h1 + 0.5) Else GoTo D10
            GoTo Re_alizaD:
        End If
apa2:

        ' Reached for every key, so all open files are closed here even when nothing was opened.
        FileClose()


        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves focus to Combo1.
    ''' </summary>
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
    ''' Enter validates the start date with FECHAS and moves to Combo2 only when Lim is zero.
    ''' </summary>
    Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Rango As String
        Dim Lim As Double
        If KeyAscii = 13 Then
            Rango = Combo1.Text : Call FECHAS(Rango, Lim)
            If Lim = 0 Then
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
    ''' <summary>
    ''' Enter validates the end date and moves to Button1 only when Lim is zero.
    ''' </summary>
    Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Rango As String
        Dim Lim As Double
        If KeyAscii = 13 Then
            Rango = Combo2.Text : Call FECHAS(Rango, Lim)
            If Lim = 0 Then
                Button1.Focus()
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
    ''' <summary>
    ''' Up arrow (38) reselects all of Text2; down arrow (40) moves to Text3 with its text selected.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        '-- subir y bajar
        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then

            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If

    End Sub
End Class
