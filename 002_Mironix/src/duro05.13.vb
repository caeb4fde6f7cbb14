' Menu and button handlers for this form, working over fixed-width text files in the folder held
' in La400.Text and keyed by a company code read from MCIA.TXT in the current directory. One
' routine matches 54-byte movement records against 600-byte worker master records and rewrites a
' code and a formatted amount in the matched master record. A separate routine checks a DDMMYY
' date string through its ByRef arguments. The remaining handlers block on a modal dialog and
' usually call update1 once it closes.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports ADODB
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

#Region "FRMs05"

    ''' <summary>
    ''' Scans SUAMOVCR.TXT with counter C. For each record whose first 11 characters equal the
    ''' company key, it looks with counter B for the first master record whose positions 38–48 equal
    ''' that record's positions 12–22, then rewrites positions 80–92 of that master record.
    ''' </summary>
    Private Sub OTRO1NOM6_Click()
        Dim SubCap, v, m, AN, AO, SBC As String
        Dim B, C As Double
        Dim CIAN As String
        Dim NUM, SM As Double


        ' Any runtime error jumps to FIN, which closes all open files and hides the progress bar,
        ' so the sub ends silently.
        On Error GoTo FIN

10:
        ' The company code read here forms the name of every per-company file opened below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIAN)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & CIAN & ".TXT", OpenMode.Input)
        Input(1, AN)
        FileClose(1)

12:
        FileOpen(1, La400.Text & "VERSUA.TXT", OpenMode.Input)
        Input(1, NUM)
        FileClose(1)

13:
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(AN, 2) & ".TXT", OpenMode.Input)
        Input(1, SM)
        FileClose(1)

        Dim IM As String
        Dim t As Double
        Dim RUT As Double
        Dim Z As String
        Dim Y As Double
        Dim s As Double
        Dim P, q, JZ, JK, SC, in1, REG As String
        Dim W As Double
        Dim JCM As Double
        Dim TCU As Double
        Dim JCA As Double
        Dim RFC As Double
        Dim Z2 As String
        Dim D, E, F, G, H As String
        Dim BY, BY1 As String
        Dim a As Double
        Dim Linea As String = Space(325)
        Dim Linea1 As String = Space(242)
        Dim Linea2 As String = Space(261)
        Dim Linea3 As String = Space(54)
        Dim Linea54 As String = Space(600)
        Dim Linea60 As String = Space(150)
        Dim Linea600 As String = Space(600)
        FileOpen(1, La400.Text & "CIA" & CIAN & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, Linea, 1, 1)
        BY1 = Strings.Left(Linea, 155)
        BY = Strings.Right(Linea, 70)
        FileClose(1)

        ' SUADOS holds a path fragment placed before SUAMOVCR.TXT; an empty file is recreated
        ' holding "C:" so the Input below has a value to read.
        FileOpen(1, La400.Text & "SUADOS" & CIAN & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 2)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUADOS" & CIAN & ".TXT")
            FileOpen(1, La400.Text & "SUADOS" & CIAN & ".TXT", OpenMode.Output)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If

        FileOpen(1, La400.Text & "SUADOS" & CIAN & ".TXT", OpenMode.Input)
        Input(1, AO)
        FileClose(1)
25:
32:
        FileOpen(1, La400.Text & AO & "SUAMOVCR.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 54)
35:
        FileOpen(2, La400.Text & "MSTNOM" & CIAN & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        s = 1
        ' The prompt appears only when the master file is empty, and its answer only sets a; an
        ' empty answer skips even that.
        If LOF(2) / 600 = 0 Then
            SubCap = InputBox("Desea teclear a cada trabajador su clave y departamento (S/N)", "Importacion de datos de cada trabajador del SUA.", "N")
        End If
        If SubCap = "" Then GoTo 351
        If SubCap = "N" Then
            a = 1
        Else
            a = 0
        End If
351:
        ' With no movement records there is nothing to import, so control goes straight to
        ' cleanup.
        If LOF(1) / 54 = 0 Then GoTo 70000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 54 + 1
        ProgressBar1.Visible = True
37:
        FileOpen(4, La400.Text & "ALTAS" & CIAN & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        W = 1
        JCM = 1
        TCU = 1
        Dim NUMCAFE(5000) As String
40:
        Z2 = Strings.Left(BY1, 45)
        F = Mid(BY1, 58, 15)
        D = Mid(BY1, 86, 14)
        E = Mid(BY1, 114, 15)
        Z = Mid(BY1, 142, 45)
        G = Mid(BY1, 198, 15)
45:
46:
47:
        ' m starts unassigned, which concatenation treats as empty, so m becomes BY1 characters
        ' 86–96, the key every movement record is compared against.
        m = m & Mid(D, 1, 11)
48:
51:
        H = "    "
        SBC = "  "
60:
        C = 1
        B = 1
65:
        If LOF(1) = 0 Then
            FileClose()
            GoTo 70000
        End If
70:
        ' Record numbers start at 1; once C passes the record count, all files are closed and the
        ' sub ends.
        If C > LOF(1) / 54 Then
            FileClose()
            GoTo 4000
        End If
95:
        FileGet(1, Linea3, C, 1)
        JZ = Linea3
104:
        If Mid(JZ, 1, 11) = m Then GoTo 135
130:
        ' This is the shared step after a skipped record, an unmatched record or an update.
        ProgressBar1.Value = C
        C = C + 1
        GoTo 70
135:
138:
        FileGet(1, Linea3, C, 1)
        q = Linea3
140:
        P = Mid(q, 12, 11)
        JK = Mid(q, 43, 1)
        ' Characters 44–49 hold an amount in hundredths: "012345" gives RFC 12345 and RUT 123.45
        ' below.
        RFC = Val(Mid(q, 44, 6))
150:
        ' When no master record matches, B is reset and this movement record is skipped.
        If B > LOF(2) / 600 Then
            Y = 1
            B = 1
            GoTo 130
        End If
160:
        FileGet(2, Linea54, B, 1)
161:
        ' JCA is never assigned here, so it stays 0 and this always goes to 170.
        If JCA = 0 Then GoTo 170
165:
170:
        If Mid(Linea54, 38, 11) <> P Then GoTo 200
180:
181:
        SC = "0"
        v = "A"
        RUT = RFC / 100
        t = 12
        ' NUMEROS fills IM from RUT with width 12, and that text goes into positions 81–92.
        NUMEROS(IM, RUT, t)
        in1 = IM
185:
        REG = Linea54
        ' JK selects the code at position 80: "2" gives "0", "1" gives "1", "3" gives "2"; any
        ' other value leaves the record unchanged, though it is still written back.
        If JK = "2" Then Mid(REG, 80, 1) = "0" : Mid(REG, 81, 12) = in1
        If JK = "1" Then Mid(REG, 80, 1) = "1" : Mid(REG, 81, 12) = in1
        If JK = "3" Then Mid(REG, 80, 1) = "2" : Mid(REG, 81, 12) = in1
187:
        Linea54 = REG
        ' FilePut takes an Integer record number, hence CInt on the Double counter.
        FilePut(2, Linea54, CInt(B), 1)
188:
        ' Only the first matching master record is updated; B restarts at 1 for the next movement
        ' record.
        B = 1
        Y = 0
        GoTo 130
200:
        B = B + 1
        GoTo 150
4000:
        FileClose()
FIN:
70000:
        FileClose()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Checks a DDMMYY string. C becomes 1 when the length is not 6 or the day or month is
    ''' impossible; otherwise FIA is cleared and C becomes 0. Results come back only through the
    ''' ByRef arguments.
    ''' </summary>
    Public Function FECHAS(ByRef FIA As String, ByRef C As Double)

        Dim D, E, F As String
        Dim DIA, MES, ANO As Short
        DIA = Val(Strings.Left(FIA, 2))
        MES = Val(Mid(FIA, 3, 2))
        ANO = Val(Strings.Right(FIA, 2))
        ' Str puts a leading space before non-negative numbers, which the next line removes before
        ' zero-padding: 5 gives " 5", then "5", then "05".
        F = Str(DIA)
        F = Strings.Right(F, Len(F) - 1)
        F = Strings.Right("00" & F, 2)

        E = Str(MES)
        E = Strings.Right(E, Len(E) - 1)
        E = Strings.Right("00" & E, 2)

        D = Str(ANO)
        D = Strings.Right(D, Len(D) - 1)
        D = Strings.Right("00" & D, 2)

        If Len(FIA) <> 6 Then
            C = 1
        Else
            ' Two-digit strings sort like their numbers, so these text comparisons work as range
            ' checks; "310499" fails here only later, at the April rule, and yields C = 1.
            If F > "31" Or F < "01" Or E > "12" Or E < "01" Or D < "00" Then
                C = 1
            Else
                If (E = "04" Or E = "06" Or E = "09" Or E = "11") And F = "31" Then
                    C = 1
                Else
                    ' February is rejected only above day 29, so "290201" passes whatever the
                    ' year.
                    If F > "29" And E = "02" Then
                        C = 1
                    Else
                        FIA = ""
                        C = 0
                    End If
                End If
            End If
        End If

    End Function

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' Disabling the form blocks user input while correo runs.
        Me.Enabled = False
        Call correo()
        ' Mono closes no disabled form.
        Me.Enabled = True
        Me.Close()

    End Sub
    Private Sub CambiarLeyendaEnRecibos2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarLeyendaEnRecibos2ToolStripMenuItem.Click
        duro74.ShowDialog()
        duro74.Close()
    End Sub
    Private Sub PruebaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PruebaToolStripMenuItem.Click
        Dim AN As String
        Dim Linea As String = Space(2)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AN)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & AN & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
10:
        ' This is true only for a zero-length file; any content shows the warning and skips
        ' duro24.
        If (LOF(1) / 250 = 0) Then
            FileClose(1)
            GoTo 18
        Else
12:
            FileClose(1)
14:
            MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
16:
            FileClose()

            GoTo 70000

        End If

18:
        duro24.ShowDialog()
        duro24.Close()
70000:
        ' update1 runs on both paths, after the dialog or after the warning.
        update1()

    End Sub
    Private Sub Command8_Click(sender As Object, e As EventArgs) Handles Command8.Click
        duro02.ShowDialog()
        duro02.Close()
        update1()
    End Sub
    Private Sub MiComputadoraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MiComputadoraToolStripMenuItem.Click
        duro25.ShowDialog()
        ' Unlike the neighbouring handlers, this one does not call update1 afterwards.
        duro25.Close()
    End Sub
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        duro76.ShowDialog()
        duro76.Close()
        update1()
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        duro39.ShowDialog()
        duro39.Close()
        update1()
    End Sub

#End Region 'FRMs05
End Class
