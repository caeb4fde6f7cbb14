' Prints a fixed-width text file page by page and builds that file from a raw text export. LEE
' splits NOMINA<company>.TXT at carriage returns into records of MAYANA<company>.TXT. The
' PrintPage handler imprimir10 then draws those records, using the field RR to resume where the
' previous page stopped. Both read the company suffix from MCIA.TXT and size their records as 125
' plus a padding value taken from LINEAS.TXT. NUMERO1 and NUMEROS2 write right-aligned
' fixed-decimal text into their ByRef IM, and OTRO sets DTA by a factor chosen from DBAA.
Partial Friend Class duro71
    Inherits System.Windows.Forms.Form
	''' <summary>
	''' Number of the last record drawn, kept between PrintPage calls so each page starts at RR + 1.
	''' </summary>
	Private RR As Single
    Private Sub imprimir10(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim fuente As String
		Dim m1 As String
        Dim tamle As Double
		Dim tamfu As Single
		Dim fuenteso As Object
		Dim Linea As String
		Dim RD As Double
		Dim RP As Single
		Dim L As Single
        Dim tamletra, mCont, sda, sdd, sdll, bv, IV As Double
        Dim tamfu2, reporte As Object
        Dim reporte2 As Single
		Dim displayWidth As Single
		Dim displayout As Single
		Dim car As Single
        Dim Carta, letra1, negra, fs, [Cchar], cc As Object
		Dim i, acum, F, AM, x, x1, x2, x3, x4, x5, x6, x7, minimo, PB, FuenteNueva As Object
        Dim taml, fuente2, m5, p3, Dato1 As String
        Dim t1, t2, CADE As Object

        Dim m2 As String
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, m1)
		FileClose(1)
        ' If any open, delete or rename in this loop raises an error, control goes to 11111, which
        ' reports the company as busy and skips printing.
        On Error GoTo 11111
        Dim PRVAR9 As New String(CChar(" "), 5)
        PRVAR9 = "Error"
		For RD = 1 To 5
            FileOpen(1, La400.Text & "errorred" & m1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, PRVAR9, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & m1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, PRVAR9, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & m1 & ".txt")
            Rename(La400.Text & "errorred1" & m1 & ".txt", La400.Text & "errorred" & m1 & ".txt")
        Next RD
		FileClose()

		GoTo linea1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo salir5
linea1:
        On Error GoTo 0
1:
        ' Waits in a loop while the marker file exists. The marker is created next and deleted at
        ' label 100, so only one print run per company holds it at a time.
        If Dir(La400.Text & "duro711" & m1 & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro711" & m1 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
		FileClose(1)
        On Error GoTo 100
42:

		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, m1)
		FileClose(1)

		FileOpen(1, "LETRAS.TXT", OpenMode.Input)
		Input(1, fuente2)
		FileClose(1)
		FileOpen(1, "FONTS.TXT", OpenMode.Input)
        Input(1, tamfu2)
		Input(1, fuenteso)
		Input(1, [Cchar])
		Input(1, cc)
		Input(1, Carta)
		Input(1, letra1)
		Input(1, negra)
		Input(1, fs)
		FileClose(1)
		FileOpen(1, "LINEAS.TXT", OpenMode.Input)
		Input(1, reporte)
		Input(1, x)
		Input(1, x1)
		Input(1, x2)
		Input(1, x3)
		Input(1, x4)
		Input(1, x5)
		Input(1, x6)
		Input(1, x7)
		Input(1, tamletra)
        ' The tenth LINEAS.TXT value sets both the left indent and the extra record width.
        Dim preTEXTO As String = Space(tamletra)
        Input(1, minimo)
		FileClose(1)
        Dim fuentecm As Single = e.MarginBounds.Left - 100
		Dim fuente1 As Font

        ' A nonzero last value in LINEAS.TXT selects bold.
        If minimo = 0 Then fuente1 = New Font(fuente2, tamfu2, FontStyle.Regular) Else fuente1 = New Font(fuente2, tamfu2, FontStyle.Bold)

		Dim LineHeight As Single = fuente1.GetHeight(e.Graphics)
		reporte2 = fuente1.GetHeight(e.Graphics)
		displayWidth = e.MarginBounds.Left
7:
        Dim PRVAR5 As New String(CChar(" "), 125 + tamletra)
        FileOpen(1, La400.Text & "MAYANA" & m1 & ".TXT", OpenMode.Random, , , 125 + tamletra)
        mCont = 1
        RR = RR + 1
        Do
10:
            ' Stops when RR passes the record count, which is the file length divided by the
            ' record width.
            If RR > LOF(1) / (125 + tamletra) Then
                FileClose()
                Exit Do
            End If
            FileGet(1, PRVAR5, RR, 125 + tamletra)
            m2 = PRVAR5
            ' LineHeight starts at one font height and grows before each draw, so the first line
            ' sits two heights down.
            LineHeight = LineHeight + reporte2
            e.Graphics.DrawString(preTEXTO & m2, fuente1, Brushes.Black, fuentecm, LineHeight)
            mCont = mCont + 1
            ' mCont is n + 1 after n lines. With reporte = 40 and x6 = 5 the page breaks after 57
            ' lines, but only if records remain. RR is left on the last drawn record.
            If mCont > reporte + x6 + 12 And RR < LOF(1) / (125 + tamletra) Then
                e.HasMorePages = True
                FileClose()
                Exit Do
            End If
20:
            RR = RR + 1
        Loop
100:
        FileClose()
        ' Reached after every page and on errors, so the marker is removed each time.
        If Dir(La400.Text & "duro711" & m1 & ".txt") <> "" Then Kill(La400.Text & "duro711" & m1 & ".txt")
11112:
salir5:
    End Sub
    ''' <summary>
    ''' Writes RUT to IM rounded to two decimals, right-aligned in t characters. For example, 3.5
    ''' with t = 8 gives "    3.50", and 12 gives "   12.00".
    ''' </summary>
    Public Function NUMERO1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str((Int(RUT * 100 + 0.5)) / 100)
        ' Drops the sign position that Str puts first, a space or "-".
        IM = Strings.Right(IM, Len(IM) - 1)

        IM = Strings.Right(Space(t) & IM, t)
        ' Checks where the point falls to see whether the text has two, one or no decimals.
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "0", t)
        Else

            IM = Strings.Right(Space(t) & IM & ".00", t)
        End If

        ' A negative sign replaces the leftmost character, so it may sit apart from the digits.
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If

    End Function
    ''' <summary>
    ''' Same as NUMERO1 but with three decimals, so 1.5 with t = 8 gives "   1.500".
    ''' </summary>
    Public Function NUMEROS2(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str((Int(RUT * 1000 + 0.5)) / 1000)
        IM = Strings.Right(IM, Len(IM) - 1)

        IM = Strings.Right(Space(t) & IM, t)
        If Mid(IM, t - 3, 1) = "." Then
        ElseIf Mid(IM, t - 2, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "0", t)
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "00", t)
        Else

            IM = Strings.Right(Space(t) & IM & ".000", t)
        End If
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    ''' <summary>
    ''' With DT = "30", DBAA 2 gives 105 and DBAA 10 gives 30. DBAA values other than 1 to 7, 10, 13
    ''' or 15 leave DTA unchanged.
    ''' </summary>
    Public Function OTRO(ByRef DBAA As Double, ByRef DTA As Double, ByRef DT As String)

        If DBAA >= 1 And DBAA <= 6 Then

            DTA = (7 / DBAA) * Val(DT)
        End If
        If DBAA = 10 Then
            DTA = (10 / DBAA) * Val(DT)
        End If
        If DBAA = 13 Or DBAA = 15 Then
            DTA = (15 / DBAA) * Val(DT)
        End If
        If DBAA = 7 Then

            DTA = (7 / DBAA) * Val(DT)
        End If

    End Function
    Private Sub LEE()
        FileOpen(1, "LINEAS.TXT", OpenMode.Input)
        Dim x, x1, x2, x3, x4, x5, x6, x7, x8, x9, x10, x11, x12, reporlee, reporlee2 As Object
        Dim c, i, acum, F, AM, minimo, PB, FuenteNueva As Double
        Dim cade As String
        Dim Linea As String
        Dim Linea1 As String
        Dim rdd1, ppl1, espa As Double
        Dim cade0 As String
        Dim k As Double
        Dim taml As String
        ' The tenth value, PB, sets the output record width 125 + PB.
        Input(1, x7)
        Input(1, x6)
        Input(1, x5)
        Input(1, x4)
        Input(1, x3)
        Input(1, x2)
        Input(1, x1)
        Input(1, x)
        Input(1, reporlee)
        Input(1, PB)
        taml = Space(PB)
        Input(1, reporlee2)
		FileClose(1)
        Dim PRVAR1 As String = New String(CChar(" "), 150)
        Dim PRVAR10 As String = New String(CChar(" "), 125 + PB)

        c = 1
        k = 1

        Dim nomi As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nomi)
        FileClose(1)
        FileOpen(2, La400.Text & "NOMINA" & nomi & ".TXT", OpenMode.Random, , , 150)
        FileOpen(3, La400.Text & "MAYANA" & nomi & ".TXT", OpenMode.Random, , , 125 + PB)
        Do
            ' Rounding up counts a short trailing record.
            If c > Math.Ceiling(LOF(2) / 150) Then
                FileClose()
                Exit Sub
            End If
            FileGet(2, PRVAR1, c, True)
            Dim PRVAR2 As Double = Len(PRVAR1)
            For i = 1 To PRVAR2
                ' Only the first character of the whole input is skipped, since espa is never
                ' reset.
                If espa = 0 Then
                    espa = 1
                Else
20:
                    If Mid(PRVAR1, i, 1) = Chr(10) Then GoTo 8
                    If Mid(PRVAR1, i, 1) = Chr(13) Then
                        ' Each carriage return writes the gathered text, padded or cut to 125 +
                        ' PB, as the next record. Text after the last carriage return is not
                        ' written.
                        Linea = Strings.Left(cade & Space(125 + PB), 125 + PB)
                        PRVAR10 = Linea
                        FilePut(3, PRVAR10, k, 125 + PB)
                        k = k + 1
                        ppl1 = ppl1 + 1
                        cade = ""
                        GoTo 8
                    End If
                End If
                cade = cade & Mid(PRVAR1, i, 1)
8:
            Next i
10:
            c = c + 1
        Loop
    End Sub


End Class
