Partial Friend Class duro15
	Inherits System.Windows.Forms.Form
		Public WithEvents Label41 As System.Windows.Forms.Label
		Public WithEvents Label40 As System.Windows.Forms.Label
		Public WithEvents Text10 As System.Windows.Forms.TextBox

    Private Structure ControlPositionType ' Contains the information you will use to update the form.
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    Private Structure ControlPositionType1 ' Contains the information you will use to update the form.
        Public Left_Renamed1 As Single
        Public Top_Renamed1 As Single
        Public Width_Renamed1 As Single
        Public Height_Renamed1 As Single
        Public FontSize1 As Single
    End Structure
    Private Structure ControlPositionType2 ' Contains the information you will use to update the form.
        Public Left_Renamed2 As Single
        Public Top_Renamed2 As Single
        Public Width_Renamed2 As Single
        Public Height_Renamed2 As Single
        Public FontSize2 As Single
    End Structure
    Private Structure ControlPositionType3 ' Contains the information you will use to update the form.
        Public Left_Renamed3 As Single
        Public Top_Renamed3 As Single
        Public Width_Renamed3 As Single
        Public Height_Renamed3 As Single
        Public FontSize3 As Single
    End Structure
    Private Structure ControlPositionType4 ' Contains the information you will use to update the form.
        Public Left_Renamed4 As Single
        Public Top_Renamed4 As Single
        Public Width_Renamed4 As Single
        Public Height_Renamed4 As Single
        Public FontSize4 As Single
    End Structure



    Private Sub Text44_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles text44.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier bits sit above the low 16 bits of KeyData.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            'luego valido con mayor y menor o pregunto sii esta vacio
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
            ' Output mode overwrites the file, so it keeps only the last field number.
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
            Exit Sub
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            'luego valido con mayor y menor o pregunto sii esta vacio
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 12)
            FileClose(1)
            Exit Sub
        End If

        If KeyCode = System.Windows.Forms.Keys.PageUp Then Command4_Click(Command4, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.PageDown Then Command3_Click(Command3, New System.EventArgs())

        If KeyCode = System.Windows.Forms.Keys.F1 Then
            'luego valido con mayor y menor o pregunto sii esta vacio


            Dim REMPUTADO, TT As Double
            Dim des As String
            Dim PREMIO1, PREMIO, REA, REMPUTADO1, PORREA, CANTI, SUA, TOTAL As Double
            CANTI = Val(Label51.Text)
            ' Val gives 0 for blank or non-numeric text, so that also falls back to Text2.
            If Val(text44.Text) <= 0 Then
                REA = Val(Text2.Text)
            Else
                REA = Val(text44.Text)
            End If
            ' La400.Text is a path prefix and must end in a separator. If either file is missing,
            ' Input fails. File number 1 is reused, so each file is closed before the next open.
            FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
            Try
                Input(1, SUA)
            Finally
                FileClose(1)
            End Try
            FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input)
            Try
                Input(1, PORREA)
            Finally
                FileClose(1)
            End Try
            ' SUA of zero picks Label40, and any other value picks Label41.
            If SUA = 0 Then PREMIO = Val(Label40.Text) Else PREMIO = Val(Label41.Text)
            REMPUTADO = 0
            ' Every path computes TT below, then jumps back to siga12 to write the amount in
            ' words.
            GoTo siga200
siga12:
            REMPUTADO1 = TT
            TOTAL = REMPUTADO1

            NUMEROS1(des, TOTAL, 12)
            Text11.Text = des
            Text12.Focus()
            Exit Sub
siga200:
            ' Rounds to cents, half up for positive amounts. For example, PREMIO 2, CANTI 5, REA
            ' 100 and PORREA 50 give 2 × 1.4 × 100 × 100 × 0.5 = 14000, and Int(14000.5) / 100 =
            ' 140.
            If CANTI >= 1 And CANTI <= 7 Then TT = Int(PREMIO * (7 / CANTI) * REA * 100 * (PORREA / 100) + 0.5) / 100 : GoTo siga12 '' 7/CANTI MULTIPLICADOR TOMANDO EL MENOR NUMERO 80(CRECIENTES)*/
            ' Here the factor 10/CANTI is always 1.
            If CANTI = 10 Then TT = Int(PREMIO * (10 / CANTI) * REA * 100 * (PORREA / 100) + 0.5) / 100 : GoTo siga12 '' 80(CRECIENTES)*/ 10= PIEDRA CORTE 0022
            ' At 13 the factor is 15/13, about 1.154. At 15 it is 1.
            If CANTI = 13 Or CANTI = 15 Then TT = Int(PREMIO * (15 / CANTI) * REA * 100 * (PORREA / 100) + 0.5) / 100 : GoTo siga12  '' 80(CRECIENTES)*/
            ' Any other CANTI, such as 0, 8 or 11, leaves TT at 0, so the amount becomes zero.
            GoTo siga12
        End If
    End Sub
End Class
