Option Strict Off
Option Explicit On
Partial Friend Class duro15
    Inherits System.Windows.Forms.Form

    ' Shows the movement the callers point at. RECORD1 "0" is a new capture into MOVTOS (empty
    ' fields); "CAMBIOS" walks MOVNOM by the position in RECORD2 (moved by Command3/Command4,
    ' RECORD7 5 = forward, 6 = back, skipping other departments than DANOM's); a key shows that
    ' employee's movement. Label58 keeps the MOVNOM record number Command1 writes back to. The
    ' employee's data come from the Enter of Text1, then the fields from the record, in the
    ' columns Command1 writes them to.
    Private Sub duro15_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim REC1, CIA, DANOM, DEP As String
        Dim S, SENTIDO, N, VUELTAS As Double
        Dim REG As String = Space(600)
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, DANOM)
        FileClose(1)
        La400.Text = DANOM
        ProgressBar1.Visible = False
        If Combo1.Items.Count = 0 Then
            Combo1.Items.Add("S")
            Combo1.Items.Add("N")
            Combo1.Text = "N"
        End If
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, REC1)
        FileClose(1)
        Label58.Text = "0"
        Label47.Text = "0"
        Label67.Text = "0"
        If REC1 = "0" Or REC1 = "" Then
            For Each T As TextBox In New TextBox() {Text1, Text2, Text3, Text4, Text5, Text6, Text7, Text8, Text9, Text10, Text11, Text12, Text13, Text14, Text15, Text16, Text17, Text18, Text19, Text20, Text21, Text22, Text23, Text24, Text25, Text26, Text27, Text28, Text29, Text30, Text31, Text32, Text33, Text34, Text35, Text36, Text37, Text38, Text39, Text40, Text41, Text42, Text47, Text48, Text49, Text50, Text51, Text52, Text53, Text54, Text55, TextBox2}
                T.Text = ""
            Next
            Label39.Text = ""
            Text1.Focus()
            Exit Sub
        End If
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, S)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Input)
        Input(1, SENTIDO)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        DANOM = ""
        If Not EOF(1) Then Input(1, DANOM)
        FileClose(1)
        DEP = Mid(DANOM & Space(16), 15, 2)
        If DEP = "00" Then DEP = "  "
        FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        N = LOF(1) / 600
        If N = 0 Then
            FileClose(1)
            Exit Sub
        End If
        If Strings.Left(REC1, 7) = "CAMBIOS" Then
            ' The position wraps around like the employee search of Command3/Command4.
            Do
                If S > N Then S = 1
                If S < 1 Then S = IIf(SENTIDO = 6 And VUELTAS > 0, N, 1)
                FileGet(1, REG, S, True)
                VUELTAS = VUELTAS + 1
                If DEP = "  " Or Mid(REG, 191, 2) = DEP Or VUELTAS > N Then Exit Do
                If SENTIDO = 6 Then S = S - 1 Else S = S + 1
            Loop
        Else
            For S = 1 To N
                FileGet(1, REG, S, True)
                If Mid(REG, 1, 4) = Strings.Left(REC1 & Space(4), 4) Then Exit For
            Next S
            If S > N Then
                FileClose(1)
                MsgBox("Esta clave no existe.")
                Exit Sub
            End If
        End If
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, S)
        FileClose(1)
        Text1.Text = Mid(REG, 1, 4)
        Text1_KeyPress(Text1, New System.Windows.Forms.KeyPressEventArgs(Chr(13)))
        Label58.Text = CStr(S)
        Label52.Text = Mid(REG, 6, 6)
        Label53.Text = Mid(REG, 12, 6)
        Label56.Text = Mid(REG, 191, 2)
        Label66.Text = Mid(REG, 500, 1)
        Text2.Text = Val(Mid(REG, 18, 8))
        Text6.Text = Val(Mid(REG, 26, 8))
        Text10.Text = Val(Mid(REG, 35, 12))
        Text15.Text = Val(Mid(REG, 47, 12))
        Text14.Text = Val(Mid(REG, 59, 12))
        Text17.Text = Val(Mid(REG, 71, 12))
        Text26.Text = Val(Mid(REG, 83, 12))
        Text16.Text = Val(Mid(REG, 95, 12))
        Text18.Text = Val(Mid(REG, 107, 12))
        Text28.Text = Val(Mid(REG, 119, 12))
        Text30.Text = Val(Mid(REG, 131, 12))
        Text29.Text = Val(Mid(REG, 143, 12))
        Text20.Text = Val(Mid(REG, 155, 12))
        Text32.Text = Val(Mid(REG, 167, 12))
        Text27.Text = Val(Mid(REG, 179, 12))
        TextBox2.Text = Val(Mid(REG, 194, 2))
        Text49.Text = Mid(REG, 196, 1)
        Text3.Text = Val(Mid(REG, 197, 8))
        Text4.Text = Val(Mid(REG, 205, 8))
        Text37.Text = Val(Mid(REG, 213, 8))
        Text8.Text = Val(Mid(REG, 221, 12))
        Text9.Text = Val(Mid(REG, 233, 12))
        Text11.Text = Val(Mid(REG, 245, 12))
        Text13.Text = Val(Mid(REG, 257, 12))
        Text21.Text = Val(Mid(REG, 281, 8))
        Text22.Text = Val(Mid(REG, 289, 8))
        Text5.Text = Val(Mid(REG, 337, 8))
        Text25.Text = Val(Mid(REG, 345, 8))
        Text24.Text = Val(Mid(REG, 353, 8))
        Text35.Text = Val(Mid(REG, 361, 8))
        Text40.Text = Val(Mid(REG, 369, 2))
        Text41.Text = Val(Mid(REG, 371, 2))
        Text19.Text = Val(Mid(REG, 409, 8))
        Text36.Text = Val(Mid(REG, 417, 8))
        Text12.Text = Val(Mid(REG, 437, 12))
        Text23.Text = Val(Mid(REG, 449, 8))
        Text33.Text = Val(Mid(REG, 457, 8))
        Text34.Text = Val(Mid(REG, 465, 8))
        Text7.Text = Val(Mid(REG, 481, 8))
        Text47.Text = Val(Mid(REG, 491, 8))
        Text50.Text = Val(Mid(REG, 501, 8))
        Text51.Text = Val(Mid(REG, 509, 8))
        Text52.Text = Val(Mid(REG, 517, 8))
        Text53.Text = Val(Mid(REG, 525, 8))
        Text54.Text = Val(Mid(REG, 533, 8))
        Text55.Text = Val(Mid(REG, 541, 8))
        Text2.Focus()
    End Sub
End Class
