' Lays out a settings dialog whose controls scale with the window, whose colors come from text
' files, and whose six option buttons store a choice in a file. On load, PATH5.TXT in the current
' directory supplies a folder prefix kept in La400.Text, and every later file name is built on it.
' SaveSizes captures each control's bounds and font size as a baseline, and ResizeControls
' rescales from that baseline on every Resize, so SaveSizes must run first. The option handlers
' rewrite INDEM.TXT and rerun duro49_LOAD1, which rereads the colors and the stored choice.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic

Partial Public Class duro49
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Baseline bounds and font size of one control placed directly on the form, captured by
    ''' SaveSizes.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    ''' <summary>
    ''' Same baseline record for a control inside Frame1, kept apart because Me.Controls lists only
    ''' the form's direct children.
    ''' </summary>
    Private Structure ControlPositionType1
        Dim Left_Renamed1 As Single
        Dim Top_Renamed1 As Single
        Dim Width_Renamed1 As Single
        Dim Height_Renamed1 As Single
        Dim FontSize1 As Single
    End Structure

    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    ''' <summary>
    ''' Client-area size at capture time; ResizeControls divides the current client size by these to
    ''' get its scale factors.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    Private Sub SaveSizes()
        ' Arrays get Count + 1 slots and filling starts at index 1, so slot 0 stays unused;
        ' ResizeControls walks the collections in the same order and relies on index i naming the
        ' same control.
        ReDim m_ControlPositions(Me.Controls.Count)
        ReDim m1_ControlPositions(Frame1.Controls.Count)
        Dim ctrl As System.Windows.Forms.Control
        Dim i As Short

        i = 1
        For Each ctrl In Me.Controls
            ' Errors while reading a control are skipped and leave that slot's fields at zero, so
            ' a property the control lacks does not stop the capture.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctrl.Left
                .Top_Renamed = ctrl.Top
                .Width_Renamed = ctrl.Width
                .Height_Renamed = ctrl.Height
                .FontSize = ctrl.Font.SizeInPoints
                On Error GoTo 0
            End With
            On Error GoTo -1
            i = i + 1
        Next ctrl
        i = 1
        For Each ctrl In Frame1.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed1 = ctrl.Left
                .Top_Renamed1 = ctrl.Top
                .Width_Renamed1 = ctrl.Width
                .Height_Renamed1 = ctrl.Height
                .FontSize1 = ctrl.Font.SizeInPoints
                On Error GoTo 0
            End With
            On Error GoTo -1
            i = i + 1
        Next ctrl
        'Set the size information
20:
        ' Recorded last, as the reference size the scale factors are measured against.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private Sub ResizeControls()
        ' A minimized form has a zero-size client area, which would scale every control to
        ' nothing; returning early keeps the layout for the restore.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        Dim screen_x As Single
        Dim screen_y As Single
        Dim wid As Single
        Dim hgt As Single
        Dim i As Short
        Dim ctrl As System.Windows.Forms.Control

        ' Example: a baseline client of 400 by 300 resized to 800 by 450 gives screen_x 2 and
        ' screen_y 1.5, so a control at Left 10, Top 20 moves to 20, 30 and an 8-point font
        ' becomes 12.
        screen_x = Me.ClientRectangle.Width / m_FormWid
        screen_y = Me.ClientRectangle.Height / m_FormHgt

        i = 1
        For Each ctrl In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctrl.Left = CInt(screen_x * .Left_Renamed)
                ctrl.Top = CInt(screen_y * .Top_Renamed)
                ctrl.Width = CInt(screen_x * .Width_Renamed)
                ' ComboBox heights are not scaled; only their position, width and font change.
                If TypeOf ctrl Is System.Windows.Forms.ComboBox Then
                Else
                    ctrl.Height = CInt(screen_y * .Height_Renamed)
                End If
                ' Font size follows only the vertical factor, so widening the window alone moves
                ' and stretches controls without enlarging their text.
                ctrl.Font = New Font(ctrl.Font.Name, screen_y * .FontSize, ctrl.Font.Style, ctrl.Font.Unit)
                On Error GoTo 0
            End With
            On Error GoTo -1
            i = i + 1
        Next ctrl
        i = 1
        ' Frame1's children are positioned relative to the frame, and the same factors apply to
        ' them from their own baseline array.
        For Each ctrl In Frame1.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next
                ctrl.Left = CInt(screen_x * .Left_Renamed1)
                ctrl.Top = CInt(screen_y * .Top_Renamed1)
                ctrl.Width = CInt(screen_x * .Width_Renamed1)
                If TypeOf ctrl Is System.Windows.Forms.ComboBox Then
                Else
                    ctrl.Height = CInt(screen_y * .Height_Renamed1)
                End If
                ctrl.Font = New Font(ctrl.Font.Name, screen_y * .FontSize1, ctrl.Font.Style, ctrl.Font.Unit)
                On Error GoTo 0
            End With
            On Error GoTo -1
            i = i + 1
        Next ctrl
20:
    End Sub

    ''' <summary>
    ''' Runs on every size change, including the one duro49_Load causes by setting ClientSize.
    ''' </summary>
    Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
    Private Sub duro49_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DtsTxt As String
        ' The first field of PATH5.TXT is a folder prefix; the file names below are appended to it
        ' directly, so it has to end with its own path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, DtsTxt)
        ' FileClose with no argument closes every open file, which frees file number 1 for the
        ' next FileOpen.
        FileClose()
        La400.Text = DtsTxt
        Me.AutoSize = True
        ' The baseline is taken at design size, before the SIZE.TXT scaling, so later resizes are
        ' measured against the unscaled layout.
        SaveSizes()
        Dim AltoN, AnchoN As Double
        Dim AltoI, AnchoI As Double
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        ' SIZE.TXT holds a height factor and then a width factor, read in that order.
        Input(1, AltoI)
        Input(1, AnchoI)
        FileClose(1)
        ' The factors multiply the outer window size and the result becomes the client size; for
        ' example, Height 400 with factor 1.5 gives a 600-pixel client height. Setting ClientSize
        ' raises Resize, which rescales the controls.
        AltoN = Me.Height * AltoI
        AnchoN = Me.Width * AnchoI
        Me.ClientSize = New System.Drawing.Size(CInt(AnchoN), CInt(AltoN))
        ' Centers the form on the primary screen: a 1080-high screen and a 600-high form give Top
        ' 240.
        AltoN = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        AnchoN = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New Point(CInt(AnchoN), CInt(AltoN))
        Me.AutoSize = False

    End Sub
    ''' <summary>
    ''' Second Load handler; the option handlers also call it as a refresh after saving a choice.
    ''' </summary>
    Private Sub duro49_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DtsTxt As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, DtsTxt)
        FileClose()
        La400.Text = DtsTxt
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim CO2, CO3, CO4, CO5, CO6, CO7, CO8, CO9 As Double
        ' COLOR.TXT carries eight values, read in file order into CO9 down to CO2; only the first
        ' (CO9, background) and the fifth (CO5, label text) are applied.
        Input(1, CO9)
        Input(1, CO8)
        Input(1, CO7)
        Input(1, CO6)
        Input(1, CO5)
        Input(1, CO4)
        Input(1, CO3)
        Input(1, CO2)
        FileClose(1)
        ' CInt rounds each value before FromOle reads it as an OLE color integer.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Option1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Option2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Option3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Option4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Option5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Option6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO5))
        Me.Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO5))
        Me.Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO5))
        Me.Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO5))
        Me.Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO5))
        Me.Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO9))
        Me.Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO5))
        FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
        Dim Tope As Double
        Input(1, Tope)
        FileClose(1)
        ' The stored code maps to a button out of name order, since 1 selects Option3 and 2
        ' selects Option2; any other value leaves every button as it is.
        Select Case Tope
            Case Is = 0
                With Me
                    ' Checking a button raises its CheckedChanged, which rewrites INDEM.TXT and
                    ' calls this method again; that second pass sets Checked on a button that is
                    ' already checked, which raises no event, so the chain stops.
                    .Option1.Checked = True
                End With
            Case Is = 1
                With Me
                    .Option3.Checked = True
                End With
            Case Is = 2
                With Me
                    .Option2.Checked = True
                End With
            Case Is = 3
                With Me
                    .Option4.Checked = True
                End With
            Case Is = 4
                With Me
                    .Option5.Checked = True
                End With
            Case Is = 5
                With Me
                    .Option6.Checked = True
                End With
            Case Else
        End Select
    End Sub
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        ' Closes without saving anything further, because each choice was already written when its
        ' button was checked.
        Me.Close()
    End Sub
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        ' The button being unchecked also raises this event, and the test limits the write to the
        ' newly selected one; sender.Checked is resolved at run time because Option Strict is off.
        If sender.Checked Then
            ' Output mode truncates INDEM.TXT, so the file holds only the latest code, here 0.
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            ' Reloads the colors and the choice from the files just written, keeping the form in
            ' step with them.
            duro49_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Writes 2, the code duro49_LOAD1 maps back to Option2.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
            duro49_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Writes 1, matching the load mapping where 1 selects Option3.
    ''' </summary>
    Private Sub Option3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            duro49_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
    Private Sub Option4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option4.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
            duro49_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
    Private Sub Option5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option5.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 4)
            FileClose(1)
            duro49_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Writes 5, the highest code duro49_LOAD1 recognizes.
    ''' </summary>
    Private Sub Option6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option6.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 5)
            FileClose(1)
            duro49_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
End Class
