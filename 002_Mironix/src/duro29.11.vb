Partial Public Class duro29
    Inherits System.Windows.Forms.Form

    ' True while imprimir2 or imprimir1 run the perceptions report for the annual calculation: each employee's line
    ' then shows the annual ISR of the taxable income instead of the exempt columns.
    Private CALCANUAL As Boolean

    ' The column heads of the annual calculation, 11 characters each as COLUMNAS writes them.
    Private Const CABANUAL As String = "    GRAVADO  ISR ANUAL ISR RETEN.    A CARGO    A FAVOR"

    ''' <summary>
    ''' The annual calculation on screen (RECORD1 1, 3 and 5): imprimir3's run over the range, with the annual ISR,
    ''' the ISR withheld and the difference to pay or in favour of each employee. RECORD1 6 (Archivo) also writes the
    ''' list to datosdim&lt;cia&gt;.TXT.
    ''' </summary>
    Private Sub imprimir2()
        Dim modo As Double
        Dim cia As String
        Dim n As Integer
        ' imprimir3 adds to these form fields and reads NOMAS from record RC on, so a run starts them from zero.
        RC = 0 : HO = 0 : TIAG = 0 : TIAE = 0 : TXE1 = 0 : TXE2 = 0 : TXE3 = 0 : TXE4 = 0 : TXE5 = 0 : TXE6 = 0 : TXE7 = 0 : TXE8 = 0
        TM1 = 0 : TM2 = 0 : TM3 = 0
        CALCANUAL = True
        imprimir3()
        CALCANUAL = False
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, modo)
        FileClose(1)
        If modo <> 6 Or List1.Items.Count = 0 Then Exit Sub
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)
        FileOpen(1, La400.Text & "datosdim" & cia & ".TXT", OpenMode.Output)
        PrintLine(1, label7.Text)
        PrintLine(1, Label8.Text)
        PrintLine(1, Label9.Text)
        For n = 0 To List1.Items.Count - 1
            PrintLine(1, List1.Items(n))
        Next n
        FileClose(1)
        List1.Items.Add("SE GENERO ARCHIVO datosdim" & cia & ".TXT EN CARPETA " & La400.Text)
    End Sub

    ''' <summary>
    ''' The PrintPage handler of Imprimir 2 (prtDoc1): imprimir's printed run with the annual calculation.
    ''' </summary>
    Private Sub imprimir1(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        CALCANUAL = True
        imprimir(sender, e1)
        CALCANUAL = False
    End Sub

    ''' <summary>
    ''' The annual ISR of an employee's taxable income of the year by the annual tariff TAR3yy (48-byte records: lower
    ''' limit, upper limit, fixed fee and percent, 12 characters each): the fee plus the percent of the excess over the
    ''' row's lower limit, rounded to cents. Against the ISR withheld (XE8) the difference is to pay (a cargo) or in
    ''' favour (a favor). Adds them to the totals and gives the five columns.
    ''' Example: 109,200.00 falls in the row from 75,984.56 (fee 4,461.94, 10.88 %): 8,075.78; withheld 7,644.00, 431.78 to pay.
    ''' </summary>
    Private Function ISRANUAL(ByVal GRAVADO As Double, ByVal anio As String) As String
        Dim TARIFA As String = Space(48)
        Dim IMPUESTO, CARGO, FAVOR As Double
        Dim n As Double
        FileOpen(5, La400.Text & "TAR3" & anio & ".TXT", OpenMode.Random, , , 48)
        ' The rows go up by lower limit, so the last one the income reaches is its row. Below the first, there is no tax.
        For n = 1 To LOF(5) / 48
            FileGet(5, TARIFA, n, True)
            If GRAVADO >= Val(Strings.Left(TARIFA, 12)) Then
                IMPUESTO = Int(((GRAVADO - Val(Strings.Left(TARIFA, 12))) * Val(Mid(TARIFA, 37, 12)) / 100 + Val(Mid(TARIFA, 25, 12))) * 100 + 0.5) / 100
            End If
        Next n
        FileClose(5)
        If IMPUESTO > XE8 Then CARGO = IMPUESTO - XE8 Else FAVOR = XE8 - IMPUESTO
        TXE8 = TXE8 + XE8 : TM1 = TM1 + IMPUESTO : TM2 = TM2 + CARGO : TM3 = TM3 + FAVOR
        ISRANUAL = COLUMNAS(GRAVADO, IMPUESTO, XE8, CARGO, FAVOR)
    End Function

    ''' <summary>
    ''' The amounts side by side, each as NUMEROS writes it in 11 characters.
    ''' </summary>
    Private Function COLUMNAS(ByVal ParamArray IMPORTES() As Double) As String
        Dim RESU As String
        Dim n As Integer
        COLUMNAS = ""
        For n = 0 To IMPORTES.Length - 1
            NUMEROS(RESU, IMPORTES(n), 11)
            COLUMNAS = COLUMNAS + RESU
        Next n
    End Function
End Class
