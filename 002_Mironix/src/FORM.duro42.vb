' A form with two buttons that put it into one of two entry modes, plus startup sizing. Each
' button clears the same text boxes, enables one group of boxes and disables the other, then runs
' a fixed sequence of RUTINA routines. On load, the form reads a base folder from PATH5.TXT in the
' current directory. It then scales itself by two factors read from SIZE.TXT in that folder and
' centres itself on the primary screen.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables Text3, Text4, Text6, Text7, Text9, Text10, Text12 and Text21, and locks Text13,
    ''' Text15 and Text17.
    ''' </summary>
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click

        Text4.Text = ""
        Text7.Text = ""
        Text21.Text = ""
        Text10.Text = ""
        Text12.Text = ""
        Text13.Text = ""
        Text15.Text = ""
        Text17.Text = ""
        Text19.Text = ""
        Text20.Text = ""
        Text5.Text = ""
        Text8.Text = ""
        Text14.Text = ""
        Text4.Enabled = True
        Text21.Enabled = True
        Text7.Enabled = True
        Text10.Enabled = True
        Text12.Enabled = True
        Text3.Enabled = True
        Text6.Enabled = True
        Text9.Enabled = True
        Text13.Enabled = False
        Text15.Enabled = False
        Text17.Enabled = False
        RUTINA1()
        RUTINA2()
        RUTINA3()
        ' These are set to 0 after RUTINA1–RUTINA3 run and before RUTINA4, so RUTINA4 sees zeros
        ' here.
        Text13.Text = 0
        Text17.Text = 0
        RUTINA4()

    End Sub


    ''' <summary>
    ''' Does the reverse of Command7: it unlocks Text13, Text15 and Text17 and locks the other
    ''' group.
    ''' </summary>
    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click

        Text4.Text = ""
        Text7.Text = ""
        Text21.Text = ""
        Text10.Text = ""
        Text12.Text = ""
        Text13.Text = ""
        Text15.Text = ""
        Text17.Text = ""
        Text19.Text = ""
        Text20.Text = ""
        Text5.Text = ""
        Text8.Text = ""
        Text14.Text = ""
        Text4.Enabled = False
        Text21.Enabled = False
        Text7.Enabled = False
        Text10.Enabled = False
        Text12.Enabled = False
        Text3.Enabled = False
        Text6.Enabled = False
        Text9.Enabled = False
        Text13.Enabled = True
        Text15.Enabled = True
        Text17.Enabled = True
        RUTINA1()
        RUTINA2()
        RUTINA3()
        ' These are cleared again after RUTINA1–RUTINA3, so any text those routines left here is
        ' gone before RUTINA5, RUTINA6 and RUTINA4 run.
        Text4.Text = ""
        Text7.Text = ""
        Text21.Text = ""
        Text10.Text = ""
        Text12.Text = ""
        RUTINA5()
        RUTINA6()
        RUTINA4()

    End Sub

    Private Sub duro42_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim strPath As String
        Input(1, strPath)
        FileClose()
        La400.Text = strPath
        Me.AutoSize = True
        SaveSizes()
        ' The path read from PATH5.TXT is joined directly to "SIZE.TXT", so it must end with a
        ' path separator.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim intTop As Double
        Input(1, intTop)
        Dim intLeft As Double
        Input(1, intLeft)
        FileClose(1)
        ' SIZE.TXT holds a height factor, then a width factor, applied to the current outer size;
        ' for example, 1.5 with Height 400 gives a client height of 600.
        intTop = intTop * Me.Height
        intLeft = intLeft * Me.Width
        Me.ClientSize = New Size(CInt(intLeft), CInt(intTop))
        ' Centring uses the size after the resize above.
        intTop = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - ((Me.Height / 2))
        intLeft = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - ((Me.Width / 2))
        Me.Location = New Point(CInt(intLeft), CInt(intTop))
        Me.AutoSize = False

    End Sub

End Class
