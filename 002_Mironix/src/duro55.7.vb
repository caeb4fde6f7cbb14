' Formats amounts as fixed-width text and saves the bank account text to a file named from La400's
' text and a code read from MCIA.TXT.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro55
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure


#End Region
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double) As Object
        ' Rounds to two decimals; Str puts a sign position first, which the next line drops, so
        ' 3.5 becomes "3.5".
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = VB.Right(Space(T1) & IM, T1)
        ' Pads to two decimals: with T1 = 8, "     3.5" has its point second from last, so "0" is
        ' appended, giving "    3.50".
        If Mid(IM, T1 - 2, 1) = "." Then
        ElseIf Mid(IM, T1 - 1, 1) = "." Then
            IM = VB.Right(Space(T1) & IM & "0", T1)
        Else
            IM = VB.Right(Space(T1) & IM & ".00", T1)
        End If

        If RUT < 0 Then
            ' Puts back the sign that was dropped earlier.
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click

        GRABAR()
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub GRABAR()

        If Text36.Text = "" Then Text36.Text = "CUENTA DEL BANCO  "
        ' The first field read from MCIA.TXT becomes part of the output file name.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Dim TEX As String
        Input(1, TEX)
        FileClose(1)
        FileOpen(1, La400.Text & "CUBAN" & TEX & ".TXT", OpenMode.Output)
        PrintLine(1, Text36.Text)
        FileClose(1)
    End Sub
End Class
