' Turns a month picked in Combo5 into first-day and last-day DDMMYY dates in Combo1 and Combo2,
' using a year read from a file whose name comes from MCIA.TXT and La400.Text. Control positions
' and font sizes are saved once and then rescaled in proportion on every resize. The Command8
' handler writes flag files in the current directory and calls recibos, imprimir and LEE. It then
' previews and optionally prints a shared document whose pages come from imprimir10, deletes a
' MAYANA file and shows duro63.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing

Partial Friend Class duro39
    Inherits System.Windows.Forms.Form

    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Combo5 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Input reads only the first delimited field of each file. MCIA.TXT supplies a suffix that,
    ''' joined to La400.Text, names the file holding the working year, and only that year's last two
    ''' characters are used.
    ''' </summary>
    Private Sub Combo5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo5.SelectedIndexChanged
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Dim bueno2 As String
        Input(1, bueno2)
        FileClose(1)
        'Abrimos parametros para obtener el año de trabajo
        FileOpen(1, La400.Text & "FEDIA" & bueno2 & ".TXT", OpenMode.Input)
        Dim bueno3 As String
        Input(1, bueno3)
        FileClose(1)

        Dim UnPos As String


        ' Month items are matched on their first 11 characters, so each name must be space-padded
        ' to exactly 11; text matching none leaves Combo1 and Combo2 unchanged. With a year ending
        ' in "24", MARZO gives 010324 and 310324.
        UnPos = VB.Left(Combo5.Text, 11)
        If UnPos = "ENERO      " Then
            Me.Combo1.Text = "0101" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3101" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "FEBRERO    " Then
            Me.Combo1.Text = "0102" & Microsoft.VisualBasic.Right(bueno3, 2)
            ' February ends on 29 when the two-digit year divides by 4, so "24" gives 290224 and
            ' "23" gives 280223; a non-numeric suffix has Val 0 and also yields 29.
            If Val(Microsoft.VisualBasic.Right(bueno3, 2)) Mod 4 = 0 Then
                Me.Combo2.Text = "2902" & Microsoft.VisualBasic.Right(bueno3, 2)
            Else
                Me.Combo2.Text = "2802" & Microsoft.VisualBasic.Right(bueno3, 2)
            End If
        End If
        If UnPos = "MARZO      " Then
            Me.Combo1.Text = "0103" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3103" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "ABRIL      " Then
            Me.Combo1.Text = "0104" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3004" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "MAYO       " Then
            Me.Combo1.Text = "0105" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3105" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "JUNIO      " Then
            Me.Combo1.Text = "0106" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3006" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "JULIO      " Then
            Me.Combo1.Text = "0107" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3107" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "AGOSTO     " Then
            Me.Combo1.Text = "0108" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3108" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "SEPTIEMBRE " Then
            Me.Combo1.Text = "0109" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3009" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "OCTUBRE    " Then
            Me.Combo1.Text = "0110" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3110" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "NOVIEMBRE  " Then
            Me.Combo1.Text = "0111" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3011" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If
        If UnPos = "DICIEMBRE  " Then
            Me.Combo1.Text = "0112" & Microsoft.VisualBasic.Right(bueno3, 2)
            Me.Combo2.Text = "3112" & Microsoft.VisualBasic.Right(bueno3, 2)
        End If

    End Sub

    ''' <summary>
    ''' Saved values are stored from index 1 in the order Me.Controls enumerates, and ResizeControls
    ''' pairs each control with its entry by that same order; only the form's top-level controls are
    ''' recorded.
    ''' </summary>
    Private Sub SaveSizes()
        Dim c As Control
        Dim i As Short

        ReDim m_ControlPositions(Me.Controls.Count)
        i = 1
        For Each c In Me.Controls
            ' A property read that fails just leaves that field unset and the loop moves on,
            ' rather than aborting the whole snapshot.
            On Error Resume Next

            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = c.Left
                .Top_Renamed = c.Top
                .Width_Renamed = c.Width
                .Height_Renamed = c.Height
                .FontSize = c.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next c

        ' This client size is the denominator for every later scaling ratio.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private Sub ResizeControls()
        ' A minimised form's client area is collapsed, and scaling against it would shrink every
        ' control, so nothing is done.
        If (Me.WindowState = FormWindowState.Minimized) Then
            Return
        End If

        ' A saved width of 400 and a current width of 600 give X_Ratio 1.5, so a control saved at
        ' Left 100, Width 80 moves to 150 and widens to 120.
        Dim X_Ratio As Single = Me.ClientRectangle.Width / m_FormWid
        Dim Y_Ratio As Single = Me.ClientRectangle.Height / m_FormHgt

        Dim i As Short = 1
        For Each c As Control In Me.Controls
            On Error Resume Next

            With m_ControlPositions(i)
                On Error Resume Next
                c.Left = CInt(X_Ratio * .Left_Renamed)
                c.Top = CInt(Y_Ratio * .Top_Renamed)
                c.Width = CInt(X_Ratio * .Width_Renamed)
                ' ComboBox heights are skipped, but their fonts are still scaled; a 10-point font
                ' at Y_Ratio 1.2 becomes 12 points.
                If TypeOf c Is ComboBox = False Then
                    c.Height = CInt(Y_Ratio * .Height_Renamed)
                End If
                Dim oldFont As Font = c.Font
                c.Font = New Font( _
                    c.Font.Name, _
                    (Y_Ratio * .FontSize), _
                    c.Font.Style, c.Font.Unit)
                ' The replaced font is disposed unless it is the form's own font, which other
                ' controls may still be using.
                If c.Font IsNot oldFont And oldFont IsNot Me.Font Then oldFont.Dispose()
                On Error GoTo 0
            End With
            i = i + 1
        Next c
    End Sub

    ''' <summary>
    ''' Scaling always starts from the saved snapshot, so repeated resizes don't compound rounding
    ''' errors.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub

    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        Dim argpathname6 As String = "CALC.EXE"
        Dim argwinstyle9 As Integer = 0
        ShellandWait(argpathname6, argwinstyle9)
    End Sub

    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click
        Dim bueno As String
        recibos()
        Dim nuevo3 As New PrintDialog
        Dim nuevo4 As New PrintPreviewDialog

        ' Text3 is padded or cut to two digits, so "5" becomes "05" and "123" becomes "23".
        ' RECORD1.TXT then gets 2, RECORD2.TXT gets this value and RECORD8.TXT gets 0, all before
        ' imprimir and LEE run.
        bueno = VB.Right("00" & Text3.Text, 2)
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        ' FileClose with no argument closes every open file number.
        FileClose()
        FileOpen(1, CurDir() & "\" & "RECORD2.TXT", OpenMode.Output)
        PrintLine(1, bueno)
        FileClose()
        FileOpen(1, CurDir() & "\" & "RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)


        imprimir()
        LEE()
        ' prtSettings and prtDoc3 are created on first use and then kept, so imprimir10 is
        ' attached to PrintPage only once across repeated clicks.
        If prtSettings Is Nothing Then prtSettings = New Printing.PrinterSettings
        If prtDoc3 Is Nothing Then
            prtDoc3 = New DocumentoImpresion
            AddHandler prtDoc3.PrintPage, AddressOf imprimir10
        End If
        ' RR is set back to 0 before each rendering pass: here for the preview, and again below
        ' for printing.
        RR = 0
        prtDoc3.PrinterSettings = prtSettings
        nuevo4.Document = prtDoc3

        nuevo4.StartPosition = FormStartPosition.CenterScreen
        nuevo4.WindowState = FormWindowState.Maximized
        nuevo4.PrintPreviewControl.Zoom = 1.0#
        nuevo4.Text = "Previo de Impresion"
        nuevo4.ShowDialog()
        If prtSettings Is Nothing Then prtSettings = New Printing.PrinterSettings
        With nuevo3
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' Pages 1 to 999 are allowed and the whole range starts selected, while the dialog
            ' still lets the user pick a subset.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' Cancelling jumps to Continuar, which skips printing but still runs the cleanup and
            ' the steps that follow.
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then prtSettings = .PrinterSettings Else GoTo Continuar
        End With
        If prtDoc3 Is Nothing Then
            prtDoc3 = New DocumentoImpresion
            AddHandler prtDoc3.PrintPage, AddressOf imprimir10
        End If
        RR = 0
        prtDoc3.PrinterSettings = prtSettings
        nuevo4.Document = prtDoc3
        If prtSettings Is Nothing Then prtSettings = New Printing.PrinterSettings
        prtDoc3.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc3.Print()
Continuar:
        nuevo3.Dispose()
        nuevo4.Dispose()
        ' The same MCIA.TXT suffix names the MAYANA file under La400.Text, and that file is
        ' deleted. Kill raises an error if the file does not exist.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Dim vbu As String
        Input(1, vbu)
        FileClose(1)
        Kill(La400.Text & "MAYANA" & vbu & ".TXT")
        ' RECORD1.TXT is overwritten with 7 before duro63 is shown modally and then closed.
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 7)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()

    End Sub

End Class
