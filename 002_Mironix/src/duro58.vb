' Sets up a form that rescales its controls as it is resized, reads a base folder and size factors
' from text files, and checks network availability. At load, SaveSizes records each control's
' geometry and font size and the client area as the baseline. ResizeControls then scales
' everything by the ratio of the current client area to that baseline whenever the form is
' resized. A second Load handler, also run again by Command1, re-reads the folder and opens duro60
' modally when a network is available.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports Microsoft.VisualBasic.FileIO

Public Class duro58
    Private Declare Function PathIsDirectory Lib "shlwapi.dll" Alias "PathIsDirectoryA" (ByVal pszPath As String) As Integer

    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' The array holds Controls.Count + 1 entries and filling starts at index 1, so index 0 stays
    ''' unused.
    ''' </summary>
    Private Sub SaveSizes()
        ' Make room to save the control information.
        ReDim m_ControlPositions(Controls.Count)

        ' Save the control information.
        Dim i As Short = 1
        ' Entries are matched to controls only by their position in Controls, so ResizeControls
        ' relies on the same order; any failing property is skipped.
        For Each ctl As Control In Controls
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
            On Error GoTo 0
            i = i + 1
        Next ctl

        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Each value is the saved value times the ratio of current to baseline client size. For
    ''' example, a width of 400 grown to 800 gives a scale of 2, so Left 50 becomes 100. A minimized
    ''' form is skipped, since its small client area would shrink every control.
    ''' </summary>
    Private Sub ResizeControls()
        ' Get the form's current scale factors.
        If WindowState = FormWindowState.Minimized Then Return
        Dim x_scale As Single = Me.ClientRectangle.Width / m_FormWid
        Dim y_scale As Single = Me.ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        Dim i As Short = 1
        For Each ctl As Control In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(x_scale * .Left_Renamed)
                ctl.Top = CInt(y_scale * .Top_Renamed)
                ctl.Width = CInt(x_scale * .Width_Renamed)
                If Not (TypeOf ctl Is ComboBox) Then ' We get error with ComboBox
                    ctl.Height = CInt(y_scale * .Height_Renamed)
                End If
                ' Font size follows the vertical scale only.
                ctl.Font = New Font(ctl.Font.Name, y_scale * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            On Error GoTo 0
            i = i + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        Me.Close()
    End Sub

    Private Sub Command3_Click(sender As Object, e As EventArgs) Handles Command3.Click
        Me.Close()
        duro60.ShowDialog()
        duro60.Close()
    End Sub

    Private Sub duro58_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The first line of PATH5.TXT in the current directory is the base folder. SIZE.TXT is
        ' appended to it directly, so it must end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Line As String
        Input(1, Line)
        FileClose()
        La400.Text = Line


        AutoSize = True

        ' The baseline is taken before the ClientSize change below, so the resize that change
        ' triggers scales controls from the designed layout.
        SaveSizes()

        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim TwipsToVerticalFactor As Double
        Dim TwipsToHorizontalFactor As Double
        Input(1, TwipsToVerticalFactor)
        Input(1, TwipsToHorizontalFactor)
        FileClose(1)
        Dim Height12 As Double
        Dim wid12 As Double
        ' The outer size is multiplied by the factors read from the file. For example, a Height of
        ' 300 with a factor of 1.5 gives a client height of 450.
        Height12 = Me.Height * TwipsToVerticalFactor
        wid12 = Me.Width * TwipsToHorizontalFactor
        ClientSize = New System.Drawing.Size(wid12, Height12)

        ' Centers the form on the primary screen. For example, a screen height of 1080 and a form
        ' height of 450 put the top at 315.
        Height12 = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        wid12 = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Location = New Point(wid12, Height12)


        AutoSize = False
    End Sub

    ''' <summary>
    ''' On success the form closes itself and then shows duro60 modally.
    ''' </summary>
    Private Sub duro58_LOAD1(sender As Object, e As EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Line As String
        Input(1, Line)
        FileClose()
        La400.Text = Line
        If My.Computer.Network.IsAvailable = True Then
            Label1.Text = "CONECTADO!"
            Me.Close()
            duro60.ShowDialog()
            duro60.Close()
        Else
            Label1.Text = "NO CONECTADO!"
        End If
    End Sub


    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        duro58_LOAD1(Me, New System.EventArgs)

    End Sub
End Class
