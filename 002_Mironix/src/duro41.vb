Option Strict Off
Option Explicit On
''' <summary>
''' Catalogo de Empleados: lists the employees of MSTNOM (key, name, RFC, NSS, salaries, hire date,
''' department, status) and writes the same list to EMPLEAD&lt;cia&gt;.TXT, which duro63 shows with RECORD1 = 4.
''' </summary>
Partial Public Class duro41
    Inherits System.Windows.Forms.Form

    Private Sub duro41_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim PATH As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, PATH)
        FileClose(1)
        La400.Text = PATH
        ' SIZE.TXT holds the height factor first, then the width factor.
        Dim A, B As Double
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, A)
        Input(1, B)
        FileClose(1)
        Me.ClientSize = New System.Drawing.Size(CInt(Me.ClientSize.Width * B), CInt(Me.ClientSize.Height * A))
        Dim C1, C2, C3, C4, C5, C6, C7, C8 As Double
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, C1)
        Input(1, C2)
        Input(1, C3)
        Input(1, C4)
        Input(1, C5)
        Input(1, C6)
        Input(1, C7)
        Input(1, C8)
        FileClose(1)
        BackColor = System.Drawing.ColorTranslator.FromOle(C1)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(C2)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(C3)
        label7.BackColor = System.Drawing.ColorTranslator.FromOle(C4)
        label7.ForeColor = System.Drawing.ColorTranslator.FromOle(C5)
        CATALOGO(False)
    End Sub

    ''' <summary>
    ''' Walks MSTNOM in key order. Each employee gives one line in List1 and, when archivo is True, one
    ''' line in EMPLEAD&lt;cia&gt;.TXT under the company name and a heading, with the count at the end.
    ''' </summary>
    Private Sub CATALOGO(ByVal archivo As Boolean)
        Dim EMPR, CIA, REGISTRO, NOMBRE, LINEA, ENCABEZADO As String
        Dim I, TOTAL As Double
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, EMPR)
        FileClose(1)
        CIA = New String(" "c, 325)
        FileOpen(1, La400.Text & "CIA" & EMPR & ".TXT", OpenMode.Random, , , 325)
        If LOF(1) > 0 Then FileGet(1, CIA, 1, True)
        FileClose(1)
        ENCABEZADO = "CLAVE NOMBRE DEL EMPLEADO                      R.F.C.        AFILIACION  S.DIARIO    S.INTEGRADO  INGRESO  DEP E"
        label7.Text = ENCABEZADO
        List1.Items.Clear()
        If archivo Then
            FileOpen(7, La400.Text & "EMPLEAD" & EMPR & ".TXT", OpenMode.Output)
            PrintLine(7, Strings.Left(CIA, 45))
            PrintLine(7, "CATALOGO DE EMPLEADOS AL " & DateString)
            PrintLine(7, ENCABEZADO)
        End If
        REGISTRO = New String(" "c, 600)
        FileOpen(2, La400.Text & "MSTNOM" & EMPR & ".TXT", OpenMode.Random, , , 600)
        For I = 1 To LOF(2) / 600
            FileGet(2, REGISTRO, I, True)
            ' The name is stored in two pieces, with "$" between surnames and names.
            NOMBRE = Replace(Trim(Mid(REGISTRO, 6, 22)) & Trim(Mid(REGISTRO, 127, 15)), "$", " ")
            LINEA = Mid(REGISTRO, 1, 4) & "  " & Strings.Left(NOMBRE & Space(40), 40) & " " & Mid(REGISTRO, 28, 10) & Mid(REGISTRO, 124, 3) & " " & _
                Mid(REGISTRO, 38, 11) & " " & Mid(REGISTRO, 49, 12) & " " & Mid(REGISTRO, 61, 12) & " " & _
                Mid(REGISTRO, 73, 2) & "/" & Mid(REGISTRO, 75, 2) & "/" & Mid(REGISTRO, 77, 2) & " " & Mid(REGISTRO, 142, 2) & "  " & Mid(REGISTRO, 5, 1)
            List1.Items.Add(LINEA)
            If archivo Then PrintLine(7, LINEA)
            TOTAL = TOTAL + 1
        Next
        FileClose(2)
        List1.Items.Add("NUMERO DE EMPLEADOS = " & Str(TOTAL))
        If archivo Then
            PrintLine(7, "NUMERO DE EMPLEADOS = " & Str(TOTAL))
            FileClose(7)
        End If
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        CATALOGO(True)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 4)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
End Class
