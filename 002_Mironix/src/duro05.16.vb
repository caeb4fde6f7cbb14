' Handles the menu and button events of a form. One handler reads an address from DIURL.TXT, in
' the folder given by La400.Text, and passes it to the desktop opener. Three handlers show other
' forms modally. The last lets the user pick a screen scale from 0 to 7, saves it to SIZE.TXT,
' then resizes and recenters the form. The address and scale handlers both call update1 when they
' finish, and every file here is opened under number 1.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Private Sub MainMenu1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked

    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        Dim programa As String
        'declara el proceso

        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Input)
        ' Input reads only the first comma- or line-delimited field of DIURL.TXT.
        Input(1, programa)

        FileClose(1)

        ' These checks run in order and each can strip one trailing digit, so "site30" becomes
        ' "site" but "site03" becomes only "site0".
        If Microsoft.VisualBasic.Right(programa, 1) = "0" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If

        If Microsoft.VisualBasic.Right(programa, 1) = "1" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If
        If Microsoft.VisualBasic.Right(programa, 1) = "2" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If
        If Microsoft.VisualBasic.Right(programa, 1) = "3" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If

        ' Mono's shell execute never reaches the desktop's opener (xdg-open) for an address, so it is handed to it here.
        System.Diagnostics.Process.Start("xdg-open", programa)
        update1()

    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        ' ShowDialog blocks until the other form is dismissed, and only then is Close called on
        ' it.
        duro47.ShowDialog()
        duro47.Close()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        duro36.ShowDialog()
        duro36.Close()
    End Sub

    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        duro43.ShowDialog()
        duro43.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim uaa, uab As Double
        Dim sizedefault As String

        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        ' The first number scales the height (467) and the second scales the width (648).
        Input(1, uaa)
        Input(1, uab)
        FileClose(1)
        ' Only exact matches from 1 to 1.7 set a default, so any other stored factor leaves the
        ' prompt blank.
        If uaa = 1 Then sizedefault = "0"
        If uaa = 1.1 Then sizedefault = "1"
        If uaa = 1.2 Then sizedefault = "2"
        If uaa = 1.3 Then sizedefault = "3"
        If uaa = 1.4 Then sizedefault = "4"
        If uaa = 1.5 Then sizedefault = "5"
        If uaa = 1.6 Then sizedefault = "6"
        If uaa = 1.7 Then sizedefault = "7"


        Dim respu As String
        respu = InputBox("Teclear Del 0 AL Numero 7", "Cambios a la Medida de las Pantallas", sizedefault, , )
        ' An empty reply, which is also what Cancel returns, leaves SIZE.TXT unchanged.
        If respu = "" Then
            FileClose()
            GoTo salida
        End If

        If respu = "0" Then
            uaa = 1
            uab = 1
        ElseIf respu = "1" Then
            uaa = 1.1
            uab = 1.1
        ElseIf respu = "2" Then
            uaa = 1.2
            uab = 1.2
        ElseIf respu = "3" Then
            uaa = 1.3
            uab = 1.3
        ElseIf respu = "4" Then
            uaa = 1.4
            uab = 1.4
        ElseIf respu = "5" Then
            uaa = 1.5
            uab = 1.5
        ElseIf respu = "6" Then
            uaa = 1.6
            uab = 1.6
        ElseIf respu = "7" Then
            uaa = 1.7
            uab = 1.7
        Else
            ' Replies outside 0 to 7 also skip saving and resizing.
            GoTo salida
        End If

        Dim registro As String

        registro = New String(" ", 22)
        ' Str adds a leading space, so choice 3 gives " 1.3    " plus six spaces plus " 1.3    ",
        ' which is exactly 22 characters.
        registro = Microsoft.VisualBasic.Left(Str(uaa) & Space(8), 8) & Space(6) & Microsoft.VisualBasic.Left(Str(uab) & Space(8), 8)


        ' The record length of 22 matches the record built above, and FilePut with fixed length
        ' overwrites record 1 in place.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 22)

        FilePut(1, registro, 1, True)
        FileClose(1)
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Input(1, uaa)
        Input(1, uab)
        FileClose(1)


        Dim nuevalta, nuevoancho As Double
        ' For example, choice 3 gives a height of 467×1.3 = 607.1 and a width of 648×1.3 = 842.4,
        ' which are converted to whole pixels.
        nuevalta = 467 * uaa
        nuevoancho = 648 * uab
        ClientSize = New Size(nuevoancho, nuevalta)

        Dim corx, cory As Double

        ' Centering uses the full bounds of the primary screen and the outer size after the
        ' resize.
        cory = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        corx = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Location = New Point(corx, cory)

        update1()
salida:
        ' FileClose with no arguments closes every open file number, which also covers the early
        ' exits.
        FileClose()

    End Sub

End Class
