' Fills a start and end date from the month picked in ComboBox1, scales the form's controls with
' the window, closes the form, and launches CALC.EXE. The month handler reads a value from
' MCIA.TXT in the current directory, uses it to name a second file under the folder given by
' La400.Text, and takes the last two characters of that file's first value as the year suffix.
' SaveSizes records each control's layout in m_ControlPositions along with the client size.
' ResizeControls runs on every Resize and scales those records by the ratio of current to saved
' client size, so SaveSizes must run first and Me.Controls must keep the same order.
Option Strict Off
Option Explicit On
Partial Public Class duro43
	Inherits System.Windows.Forms.Form

	Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Public WithEvents Combo2 As System.Windows.Forms.ComboBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim PER, au As String
        ' Channel 1 is closed in Finally so a failed Input does not leave it open when the second
        ' FileOpen reuses it.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Try
            Input(1, au)
        Finally
            FileClose(1)
        End Try
        ' La400.Text is joined straight to FEDIA, so it must already end with a path separator;
        ' for example, au = 3 opens La400.Text & FEDIA3.TXT.
        FileOpen(1, La400.Text & "FEDIA" & au & ".TXT", OpenMode.Input)
        Try
            Input(1, PER)
        Finally
            FileClose(1)
        End Try
        ' Month names are matched on their first 11 characters including trailing spaces, so item
        ' text must carry that padding; shorter text matches no case and leaves both date boxes
        ' unchanged.
        Select Case Microsoft.VisualBasic.Left(ComboBox1.Text, 11)
            Case "ENERO      "
                ' Dates are built as ddmmyy: with PER ending in 24, ENERO gives 010124 to 310124.
                Combo1.Text = "0101" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3101" & Microsoft.VisualBasic.Right(PER, 2)
            Case "FEBRERO    "
                Combo1.Text = "0102" & Microsoft.VisualBasic.Right(PER, 2)
                ' February ends on the 29th when the two-digit suffix divides by 4, so 24 gives
                ' 290224 and 23 gives 280223; CInt fails if those characters are not digits.
                Combo2.Text = IIf(CInt(Microsoft.VisualBasic.Right(PER, 2)) Mod 4 = 0, "29", "28") & "02" & Microsoft.VisualBasic.Right(PER, 2)
            Case "MARZO      "
                Combo1.Text = "0103" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3103" & Microsoft.VisualBasic.Right(PER, 2)
            Case "ABRIL      "
                Combo1.Text = "0104" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3004" & Microsoft.VisualBasic.Right(PER, 2)
            Case "MAYO       "
                Combo1.Text = "0105" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3105" & Microsoft.VisualBasic.Right(PER, 2)
            Case "JUNIO      "
                Combo1.Text = "0106" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3006" & Microsoft.VisualBasic.Right(PER, 2)
            Case "JULIO      "
                Combo1.Text = "0107" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3107" & Microsoft.VisualBasic.Right(PER, 2)
            Case "AGOSTO     "
                Combo1.Text = "0108" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3108" & Microsoft.VisualBasic.Right(PER, 2)
            Case "SEPTIEMBRE "
                Combo1.Text = "0109" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3009" & Microsoft.VisualBasic.Right(PER, 2)
            Case "OCTUBRE    "
                Combo1.Text = "0110" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3110" & Microsoft.VisualBasic.Right(PER, 2)
            Case "NOVIEMBRE  "
                Combo1.Text = "0111" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3011" & Microsoft.VisualBasic.Right(PER, 2)
            Case "DICIEMBRE  "
                Combo1.Text = "0112" & Microsoft.VisualBasic.Right(PER, 2)
                Combo2.Text = "3112" & Microsoft.VisualBasic.Right(PER, 2)
        End Select
    End Sub
    Private Sub SaveSizes()
        Dim cnt As Short, ctl As System.Windows.Forms.Control
        ' Save the position and size of each of the controls
        ReDim m_ControlPositions(Me.Controls.Count)
        cnt = 1
        For Each ctl In Me.Controls
            ' Errors are skipped so that a control lacking one of these properties still keeps the
            ' rest of its record and the loop goes on.
            On Error Resume Next
            With m_ControlPositions(cnt)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            cnt = cnt + 1
        Next
        ' Save the size of the form itself.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
    Private Sub ResizeControls()
        Dim dx As Single, dy As Single, cnt As Short, ctl As System.Windows.Forms.Control
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Get the form's current scale factors.
        dx = Me.ClientRectangle.Width / m_FormWid
        dy = Me.ClientRectangle.Height / m_FormHgt
        ' Resize each of the controls to match
        cnt = 1
        For Each ctl In Me.Controls
            On Error Resume Next
            With m_ControlPositions(cnt)
                On Error Resume Next
                ctl.Left = dx * .Left_Renamed
                ctl.Top = dy * .Top_Renamed
                ctl.Width = dx * .Width_Renamed
                ' Combo boxes keep their own height; only their position, width and font scale.
                If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Height = dy * .Height_Renamed
                ' The font is scaled from the saved point size by the vertical factor only, so
                ' repeated resizes do not compound.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, dy * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            cnt = cnt + 1
        Next
    End Sub
	
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()

    End Sub
	
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
	
	
    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        Dim PROGRAMA As String
        Dim TOPERACION As Integer
        PROGRAMA = "CALC.EXE"
        TOPERACION = 0
        ' The program name and 0 are passed unchanged to ShellandWait.
        ShellandWait(PROGRAMA, TOPERACION)
    End Sub
End Class
