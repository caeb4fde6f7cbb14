' Lists the stamped payroll receipts for the chosen movements and creates a PDF for each one.
' Command25_Click reads its settings from RECORD2, RECORD3 and MCIA text files in the current
' directory, and the company record from the data folder in La400. It then walks the 600-byte
' movement records one by one, filtered by department or by a 4-character key. For each movement
' it finds the matching master record and the stamped XML files in RECCFD plus the company code.
' It adds one List2 line per kept receipt and a grand total at the end. WriteUTF8 and ListFiles1
' are helpers that work on their own.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub Command25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command25.Click
        '===========================REPORTE DE NOMINAS TIMBRADAS================================================
        Dim t As Object
        Dim I As Object
        Dim k As String

        Dim xmlDoc As New MSXML2.DOMDocument

        Dim tel, x6, x6a, file, dirc, mens, A As String
        Dim nombre, Req5 As String
        Dim filename As String
        Dim Dep As String
        Dim N As Object
        Dim L As Object
        Dim L1 As Object
        Dim M As Object
        Dim F As Object
        Dim G As Object
        Dim W As Object
        Dim b As Object
        Dim c As Object
        Dim d As String
        Dim e1 As Object
        Dim R As Object
        Dim command As Object
        Dim LINEA, ws, ws1 As String
        Dim fechah1, Nfecha, Basefecha As String
        Dim FechaTimbrado As String
        Dim MCIA As String
        Dim Total As Double
        Dim SumaPartidas, impneto, lin As Double
        Dim Ejer As String
        Dim bcert As String
        Dim files() As String
        Dim NUMS, Neto1, NetoTot As String
        Dim rss As Object
        Dim ff As Object
        Dim i65 As Object
        Dim Soloneto As String
        Dim RegimenF As String
        Dim TipoXX As String

        dirc = CurDir()
        ' Style 1 is OK/Cancel, so the result is 1 only for OK; Cancel closes every open file and
        ' skips straight to the cleanup at the end.
        mens = MsgBox("REPORTE DE RECIBOS TIMBRADOS Y GENERA LOS PDF.", 1, "DESEA CONTINUAR.")
        If mens = 1 Then
        Else
            FileClose()
            GoTo LIBERAS
        End If
        List2.Items.Clear()
        t = List1.SelectedIndex
        If List1.SelectedIndex > -1 Then
            t = List1.SelectedIndex

            ' The last four characters of the selected List1 item become the filter key Ejer; with
            ' nothing selected t stays -1 and the key is empty.
            tel = Strings.Right(List1.Items(t), 4)
        End If
        If t < 0 Then
            tel = ""
        End If
        Ejer = tel
        Dim H1 As String = Space(600)
        Dim H2 As String = Space(600)
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, x6)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, x6a)
        FileClose(1)
        ' Padding with two spaces and keeping two characters turns a one-character code such as
        ' "5" into "5 ", the same width as characters 489-490 of a movement.
        x6a = Strings.Left(x6a + "  ", 2)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        Dim Hl As String = Space(758)
        ' Company file opened with 758-byte records; only record 1 is read, and the Mid calls
        ' below cut it into fixed-width fields by offset.
        FileOpen(1, La400.Text + "CFCIA" + MCIA + ".TXT", OpenMode.Random, , , 758)
        FileGet(1, Hl, 1, True)
        A = Strings.Left(Hl, 758)
        FileClose(1)
        Dim XA As String = Mid(A, 1, 13)
        Dim C1 As String = Mid(A, 14, 55)
        Dim C2 As String = Mid(A, 69, 100)
        Dim CC2 As String = Mid(A, 169, 55)
        Dim CP1 As String = Mid(A, 224, 10)
        Dim CP2 As String = Mid(A, 234, 10)
        Dim Cd1 As String = Mid(A, 244, 55)
        Dim Cd2 As String = Mid(A, 299, 35)
        Dim Co1 As String = Mid(A, 334, 55)
        Dim Co2 As String = Mid(A, 389, 35)
        Dim Lo1 As String = Mid(A, 424, 35)
        Dim Es1 As String = Mid(A, 459, 35)
        Dim Pais1 As String = Mid(A, 494, 10)
        Dim Cd1Ext As String = Mid(A, 504, 55) & Cd1
        Dim Co1Ext As String = Mid(A, 559, 55) & Co1
        Dim Pl1 As String = Mid(A, 614, 35)
        Dim Es2 As String = Mid(A, 649, 35)
        Dim TR As String = Mid(A, 684, 25)
        Dim MENR As String = Mid(A, 709, 20)
        Dim MEN As String = Trim(MENR)
        Dim KKS As String = Mid(A, 729, 30)
        Dim PS As String = Trim(KKS)
        ' If either of the last two fields is blank, both are replaced by fixed defaults together.
        If Trim(MENR) = "" Or Trim(KKS) = "" Then
            PS = "soporte@correo.example"
            MEN = "<PASSWORD>"
        End If

        ' A non-empty key switches the filter from department to key by clearing x6; otherwise x6
        ' is zero-padded, so "7" becomes "07".
        If Ejer = "" Then
        Else
            x6 = ""
            GoTo LBL0
        End If
        x6 = Strings.Right("00" + x6, 2)

LBL0:
        Dim List501(50) As String, List502(100) As String
        filename = "MSTNOM" + MCIA + ".TXT"
        FileOpen(2, La400.Text + filename, OpenMode.Random, , , 600)
        W = 1
        b = 1
        c = 1
        d = Space(3)
        FileOpen(1, La400.Text + ("MOVNOM" + MCIA) + ".TXT", OpenMode.Random, , , 600)
        e1 = 1
        R = 0
        F = 1
        G = 1
        ProgressBar1.Minimum = 0
        ' Record count is file length over the 600-byte record size, and e1 counts records from 1
        ' up to it.
        ProgressBar1.Maximum = LOF(1) / 600 'Numero máximo de eventos
        ProgressBar1.Visible = True
        k = "####,###.##"
LBL1:
        If e1 > (LOF(1) / 600) Then
            GoTo LBL2
        End If
        FileGet(1, H2, e1, True)
        L1 = 1
        ' A "D" at position 500 means only XML receipts whose TipoRegimen is "13" are kept for
        ' this movement; any other value keeps only receipts whose TipoRegimen is not "13".
        If Mid(H2, 500, 1) = "D" Then
            bcert = ("13")
        Else
            bcert = ("")
        End If
        ' When the department is set and is not "00", a movement passes only if characters 191-192
        ' equal x6 and 489-490 equal x6a. With no department and no key, every movement passes.
        If x6 = "" Or x6 = "00" Then
        Else
            If Mid(H2, 191, 2) = x6 And Mid(H2, 489, 2) = x6a Then
                GoTo LBL77
            Else
                GoTo LBL7
            End If
        End If
        If Ejer = "" Then
        Else
            If Strings.Left(H2, 4) = Ejer Then
                GoTo LBL77
            Else
                GoTo LBL7
            End If
        End If
LBL77:
        ' M starts as Nothing, which equals 0, and becomes 1 after the first processed movement.
        ' Either way the test below sends control to the master scan.
        If M = 0 Then
        Else
            L = 1
        End If
        ' N = 1 records that at least one movement matched; the end-of-run branch reads it.
        N = 1
        W = 1
        If M = 0 Or L = 1 Then
            GoTo LBL5
        End If
LBL2a:
        command = 0
        GoTo LBL8
LBL2b:
        Dep = Mid(H2, 1, 4)
        M = 1
        R = 1
        Total = 0
LBL7:
        ProgressBar1.Value = e1
        e1 = e1 + 1
        GoTo LBL1
LBL5:
        ' W is reset to 1 for each movement, so the master scan starts from the first record.
        ' A movement whose key is not found reaches the
        ' end-of-file branch, which goes on with the last master record read.
        If W > (LOF(2) / 600) Then
            L = 0
            GoTo LBL2a
        Else
            FileGet(2, H1, W, True)
            If Strings.Left(H1, 4) = Strings.Left(H2, 4) Then
            Else
                GoTo LBL5A
            End If
        End If
        ' The e-mail field is split at its first "@": ws1 holds the user part and ws holds the
        ' domain. For "abc@gm", ws1 is "abc" and ws is "gm", and the checks below rebuild the
        ' address with the full domain.
        LINEA = Trim(Mid(H1, 437, 35))
        ws = ""
        ws1 = ""
        For I = 1 To Len(LINEA)
            If Mid(LINEA, I, 1) = "@" Then
                ws = Strings.Right(LINEA, Len(LINEA) - I)
                ws1 = Mid(LINEA, 1, I - 1)
                Exit For
            End If
        Next I

        If Strings.Left(ws, 8) = "ventanas" Then
            LINEA = ws1 & "@cliente-a.example"
        End If
        If Strings.Left(ws, 8) = "vidriera" Then
            LINEA = ws1 & "@cliente-b.example"
        End If
        If Strings.Left(ws, 2) = "ho" Then
            LINEA = ws1 & "@hotmail.com"
        End If
        If Strings.Left(ws, 2) = "gm" Then
            LINEA = ws1 & "@gmail.com"
        End If
        If Strings.Left(ws, 3) = "tel" Then
            LINEA = ws1 & "@telnormail.com"
        End If
        If Strings.Left(ws, 3) = "pro" Then
            LINEA = ws1 & "@prodigy.net.mx"
        End If
        If Strings.Left(ws, 5) = "eninf" Then
            LINEA = ws1 & "@eninfinitummail.com"
        End If
        L = 0
        GoTo LBL2a
LBL5A:
        W = W + 1
        GoTo LBL5
LBL8:
        Req5 = Mid(H2, 6, 6)
        FechaTimbrado = Mid(H2, 12, 6)
        ' The second test overwrites fechah1, so the century depends only on the stamping date's
        ' year. A year above "25" gives 19 and any other gives 20, so "010599" becomes
        ' "1999-05-01".
        If Strings.Right(Req5, 2) > "25" Then
            fechah1 = "19"
        Else
            fechah1 = "20"
        End If
        If Strings.Right(FechaTimbrado, 2) > "25" Then
            fechah1 = "19"
        Else
            fechah1 = "20"
        End If
        Nfecha = fechah1 + Strings.Right(Req5, 2) + "-" & Mid(Req5, 3, 2) + "-" + Strings.Left(Req5, 2)
        Basefecha = fechah1 + Strings.Right(FechaTimbrado, 2) + "-" & Mid(FechaTimbrado, 3, 2) + "-" + Strings.Left(FechaTimbrado, 2)
        List3.Items.Clear()
        ListBox2.Items.Clear()
        ' Only files named with the movement key, an underscore, Text3 and Text4, then another
        ' underscore, are taken, and only from the folder itself. The prefix is cut off so
        ' ListBox2 holds bare file names.
        files = System.IO.Directory.GetFiles(La400.Text + "RECCFD" + MCIA, RTrim(Strings.Left(H2, 4)) + "_" + Text3.Text & Text4.Text + "_*" + ".xml", System.IO.SearchOption.TopDirectoryOnly)
        For Each fil As String In files
            ListBox2.Items.Add(Strings.Right(fil, Len(fil) - Len(La400.Text + "RECCFD" + MCIA) - 1))
        Next
        If ListBox2.Items.Count > 0 Then
        Else
            GoTo LBL12
        End If
        ff = ListBox2.Items.Count
        For i65 = 1 To ff
            file = (La400.Text + "RECCFD" + MCIA + "\" & ListBox2.Items.Item(i65 - 1))
            ' Cancellation files are never listed, and a receipt is also dropped when a file of
            ' its name plus "_CANCEL.xml" exists beside it.
            If Strings.Right(file, 10) = "CANCEL.xml" Then
            Else
                If Dir(Strings.Left(file, Len(file) - 4) + "_CANCEL.xml") <> "" Then
                    Continue For
                End If
                List3.Items.Add(ListBox2.Items.Item(i65 - 1))
            End If
        Next
        If List3.Items.Count > 0 Then
        Else
            GoTo LBL12
        End If
        ff = List3.Items.Count
        xmlDoc.resolveExternals = False
        For i65 = 0 To ff - 1
            file = (La400.Text + "RECCFD" + MCIA + "\" & List3.Items.Item(i65))
            xmlDoc.load(file)
            ' The PDF is made for every non-cancelled receipt before the regimen test, so receipts
            ' that are left out of the list still get one.
            PDF(file)
            rss = xmlDoc.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/nomina12:Nomina/nomina12:Receptor/@TipoRegimen")
            ' RegimenF is declared outside the loop, so when the attribute is missing it keeps the
            ' value from the previous file.
            If rss Is Nothing Then
            Else
                RegimenF = rss.Text
            End If
            If RegimenF = "13" Then
                TipoXX = "13"
            Else
                TipoXX = ""
            End If
            If TipoXX = bcert Then
                Soloneto = ""
                nombre = ""
                rss = xmlDoc.selectSingleNode("cfdi:Comprobante/@total")
                If rss Is Nothing Then
                Else
                    Soloneto = rss.Text
                End If
                ' Both spellings of each attribute are tried, and the capitalized one wins when
                ' both exist.
                rss = xmlDoc.selectSingleNode("cfdi:Comprobante/@Total")
                If rss Is Nothing Then
                Else
                    Soloneto = rss.Text
                End If
                rss = xmlDoc.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@nombre")
                If rss Is Nothing Then
                Else
                    nombre = rss.Text
                End If
                rss = xmlDoc.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Nombre")
                If rss Is Nothing Then
                Else
                    nombre = rss.Text
                End If
                ' The name is padded or cut to exactly 28 characters, so the amounts line up in
                ' column 30 under the separator added at the end.
                nombre = Strings.Left(nombre + Space(28), 28)
            Else
                Continue For
            End If
            impneto = Val(Soloneto)
            lin = 11
            ' NUMEROS takes the amount and a width of 11 and returns the text in NUMS. The running
            ' total adds Val of that text, not the raw amount.
            NUMEROS(NUMS, impneto, lin)
            Neto1 = NUMS
            SumaPartidas = SumaPartidas + Val(Neto1)
            List2.Items.Add(nombre + " " + Neto1)
        Next
' Reached both after the receipts are listed and when there are none. It then goes on to LBL2b to
' reset the per-movement fields and read the next record.
LBL12:
        FileClose(7)
        FileClose(9)
        GoTo LBL2b
LBL2:
        ' N is still Nothing only when no movement passed the filter. In that case the department
        ' is reported as not captured and the form is reloaded instead of printing a total.
        If N = 0 Then
        Else
            impneto = SumaPartidas
            lin = 11
            NUMEROS(NUMS, impneto, lin)
            NetoTot = NUMS
            List2.Items.Add(Space(29) + "===========")
            List2.Items.Add(Space(29) + NetoTot)
            GoTo LBL13
        End If
        MsgBox("El Departamento " + x6 + " no se ha capturado")
        FileClose()
        duro18_LOAD1(Me, New System.EventArgs())
LBL13:
        FileClose()
        FileClose()
LIBERAS:
        FileClose()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Writes sText to sFile as UTF-8 text through an ADODB.Stream, replacing any existing file,
    ''' since option 2 means create or overwrite. Returns True on success. On any error it shows the
    ''' message and returns the default False.
    ''' </summary>
    Public Function WriteUTF8(ByRef sText As String, ByRef sFile As String) As Boolean
        On Error GoTo Err_Trap

        Dim oStream As Object
        oStream = CreateObject("ADODB.Stream")

        With oStream
            .Type = 2 'Specify stream type - we want To save text/string data.
            .charset = "UTF-8" 'Specify charset For the source text data.
            .open() 'Open the stream
            .WriteText(sText)
            .SaveToFile(FILENAME:=sFile, Options:=2)
        End With

        WriteUTF8 = True
        oStream = Nothing
        Exit Function
Err_Trap:
        MsgBox(Err.Description)
    End Function

    ''' <summary>
    ''' Fills ListBox2 with the full paths of the .txt files found through the first two characters
    ''' of La400, such as "C:".
    ''' </summary>
    Private Sub ListFiles1()
        Dim files As String()
        Dim file As String
        ListBox2.Items.Clear()

        files = IO.Directory.GetFiles(Strings.Left(La400.Text, 2), "*.txt", IO.SearchOption.TopDirectoryOnly)

        For Each file In files
            ListBox2.Items.Add(file)
        Next
    End Sub


End Class
