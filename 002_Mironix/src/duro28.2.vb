' Lets the user pick a month by name and fills Combo1 and Combo2 with that month's first and last
' day as six-digit day-month-year text, taking the two-digit year from a per-day file. It also
' keeps the layout proportional: SaveSizes records each control's original bounds and font size in
' m_ControlPositions together with the client size, and ResizeControls, run on every Resize,
' scales them from those saved values. Both layout routines pair controls with saved entries by
' their order in Me.Controls, so SaveSizes must run before any resize and the set and order of
' controls must not change in between.
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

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
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox

    Private Sub Combo3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo3.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Builds the date range for the chosen month: the first dated file supplies a value that names
    ''' the second, and the last two characters of the second file's first value are used as the
    ''' year.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim Dat1 As String
        Dim Dat As String
        ' File number 1 is opened and closed for each read, so nothing else may hold file number 1
        ' open while this runs.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Dat)
        FileClose(1)
        ' The path is the text of La400 followed by "FEDIA", the value just read, and ".TXT"; a
        ' missing file raises an error, as there is no error handling here.
        FileOpen(1, La400.Text & "FEDIA" & Dat & ".TXT", OpenMode.Input)
        Input(1, Dat1)
        FileClose(1)

        ' Month names are compared as 11-character space-padded strings, the width of "SEPTIEMBRE
        ' ", so list items must carry that padding; text matching no case leaves Combo1 and Combo2
        ' unchanged.
        Select Case Microsoft.VisualBasic.Left(ComboBox1.Text, 11)
            Case "ENERO      "
                Combo1.Text = "0101" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3101" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "FEBRERO    "
                Combo1.Text = "0102" & Microsoft.VisualBasic.Right(Dat1, 2)
                ' February ends on the 29th when the two-digit year divides by 4: a year of "24"
                ' gives "290224", while "23" gives "280223".
                Combo2.Text = IIf(Val(Microsoft.VisualBasic.Right(Dat1, 2)) Mod 4 = 0, "29", "28") & "02" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "MARZO      "
                Combo1.Text = "0103" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3103" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "ABRIL      "
                Combo1.Text = "0104" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3004" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "MAYO       "
                Combo1.Text = "0105" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3105" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "JUNIO      "
                Combo1.Text = "0106" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3006" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "JULIO      "
                Combo1.Text = "0107" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3107" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "AGOSTO     "
                Combo1.Text = "0108" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3108" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "SEPTIEMBRE "
                Combo1.Text = "0109" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3009" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "OCTUBRE    "
                Combo1.Text = "0110" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3110" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "NOVIEMBRE  "
                Combo1.Text = "0111" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3011" & Microsoft.VisualBasic.Right(Dat1, 2)
            Case "DICIEMBRE  "
                Combo1.Text = "0112" & Microsoft.VisualBasic.Right(Dat1, 2)
                Combo2.Text = "3112" & Microsoft.VisualBasic.Right(Dat1, 2)
        End Select

    End Sub

    '
    ' Save the initial size, position, and font size of the form's controls.
    '
    Private Sub SaveSizes()
        ' The array is sized Count, giving indices 0 to Count; entries are filled from index 1, so
        ' index 0 stays unused.
        ReDim m_ControlPositions(Me.Controls.Count)
        Dim i As Short = 1

        Dim ctl As System.Windows.Forms.Control

        For Each ctl In Me.Controls

            ' Resume Next lets the loop skip any property a control cannot supply instead of
            ' stopping, leaving that field at its default.
            On Error Resume Next

            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints

                On Error GoTo 0
            End With

            ' The counter advances for every control, even one that raised an error, so the Nth
            ' control stays paired with entry N.
            i = i + 1
        Next ctl

        ' save the form's size
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    '
    ' Resize the form's controls.
    '
    Private Sub ResizeControls()

        ' A minimized form reports a near-zero client area, which would scale every control down
        ' to nothing; returning keeps the saved layout intact until the window is restored.
        If (Me.WindowState = System.Windows.Forms.FormWindowState.Minimized) Then
            Return
        End If
        ' Get the form's current scale factors.
        Dim xml_Fact As Single = Me.ClientRectangle.Width / m_FormWid
        Dim yml_Fact As Single = Me.ClientRectangle.Height / m_FormHgt

        Dim ctl As System.Windows.Forms.Control
        Dim i As Short = 1

        For Each ctl In Me.Controls

            On Error Resume Next

            With m_ControlPositions(i)
                On Error Resume Next
                ' Horizontal values use the width ratio and vertical values the height ratio; with
                ' a form saved 400 wide and now 600, xml_Fact is 1.5 and a control saved at Left
                ' 100 moves to 150.
                ctl.Left = xml_Fact * .Left_Renamed
                ctl.Top = yml_Fact * .Top_Renamed
                ctl.Width = xml_Fact * .Width_Renamed
                ' Combo box heights are left alone because their height follows their font rather
                ' than a set value.
                If (TypeOf ctl Is System.Windows.Forms.ComboBox) = False Then
                    ctl.Height = yml_Fact * .Height_Renamed
                End If
                Dim oldFont As System.Drawing.Font = ctl.Font
                ' Font size is always recomputed from the saved size, not the current one, so
                ' repeated resizes do not compound; doubling the height turns a saved 8-point font
                ' into 16.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yml_Fact * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                ' Release the control's previous font unless it is still in use or is the form's own font.
                If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then
                    oldFont.Dispose()
                End If

                On Error GoTo 0
            End With

            i = i + 1
        Next ctl
    End Sub

    '
    ' Resize the controls when the window size changes.
    '
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Each resize rescales from the sizes captured by SaveSizes, so the result depends only on
        ' the current client size, not on earlier resizes.
        ResizeControls()
    End Sub
End Class
