' Form partial that fills two date boxes when a bimester is picked in ComboBox2. It reads a code
' from MCIA.TXT in the current directory, uses that code to name a FEDIA file under the folder in
' La400.Text, and takes the last two characters of that file's first field as a year. Combo1 and
' Combo2 then get the period's first and last day as ddmmyy text.
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim dato1 As String
        Dim dato2 As String

        Dim selects As String

        ' File number 1 is reused for both reads, so each Finally closes it before the next
        ' FileOpen.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Try
            Input(1, dato2)
        Finally
            FileClose(1)
        End Try


        ' The folder text is joined straight to the name, so La400.Text must already end with a
        ' path separator.
        FileOpen(1, La400.Text & "FEDIA" & dato2 & ".TXT", OpenMode.Input)
        Try
            Input(1, dato1)
        Finally
            FileClose(1)
        End Try

        ' The prefix includes the trailing space, so an item such as "1 BIMESTRE X" still matches
        ' "1 BIMESTRE ". Text matching none of the six prefixes leaves both combos unchanged.
        selects = Strings.Left(ComboBox2.Text, 11)


        If selects = "1 BIMESTRE " Then
            Combo1.Text = "0101" & Strings.Right(dato1, 2)
            ' With dato1 ending "24", Combo1 becomes 010124, and because 24 Mod 4 = 0, Combo2
            ' becomes 290224.
            If Val(Strings.Right(dato1, 2)) Mod 4 = 0 Then
                Combo2.Text = "2902" & Strings.Right(dato1, 2)
            Else
                Combo2.Text = "2802" & Strings.Right(dato1, 2)
            End If
        End If
        If selects = "2 BIMESTRE " Then
            Combo1.Text = "0103" & Strings.Right(dato1, 2)
            ' Bimesters 2 to 6 always end on a fixed last day of the even month, so the year does
            ' not change the end date.
            Combo2.Text = "3004" & Strings.Right(dato1, 2)
        End If
        If selects = "3 BIMESTRE " Then
            Combo1.Text = "0105" & Strings.Right(dato1, 2)
            Combo2.Text = "3006" & Strings.Right(dato1, 2)
        End If
        If selects = "4 BIMESTRE " Then
            Combo1.Text = "0107" & Strings.Right(dato1, 2)
            Combo2.Text = "3108" & Strings.Right(dato1, 2)
        End If
        If selects = "5 BIMESTRE " Then
            Combo1.Text = "0109" & Strings.Right(dato1, 2)
            Combo2.Text = "3110" & Strings.Right(dato1, 2)
        End If
        If selects = "6 BIMESTRE " Then
            Combo1.Text = "0111" & Strings.Right(dato1, 2)
            Combo2.Text = "3112" & Strings.Right(dato1, 2)
        End If
    End Sub

End Class
