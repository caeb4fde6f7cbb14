' Shows a text file in a rich text box, choosing the file from a numeric code stored in
' RECORD1.TXT, and rescales the controls whenever the form is resized. Both Load handlers read the
' data folder from PATH5.TXT. One saves each control's starting geometry and sizes and centres the
' form. The other applies colours and loads the chosen file. Command1 writes 1 back to RECORD1.TXT
' and closes the form.
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Convert
Imports Microsoft.Win32
Imports System.Security
Imports System.Data.OleDb
Imports System.Security.Permissions
Imports System.Web
Partial Public Class duro63
    Inherits System.Windows.Forms.Form
    ' A structure to hold control positions in
    ' percentage of form size.
    Private Structure ControlPositionType
        ''' <summary>
        ''' These hold absolute pixels and points captured at load, not percentages; ResizeControls
        ''' multiplies them by the ratio of current to saved client size.
        ''' </summary>
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    ' The list of control positions.
    Private m_ControlPositions() As ControlPositionType

    ' The form's original size.
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ' Save the form's initial size and control positions.
    Private Sub SaveSizes()
        ' Save the controls' positions and sizes.
        ReDim m_ControlPositions(Me.Controls.Count)

        ' Slots fill from index 1, leaving slot 0 empty, and ResizeControls walks Me.Controls in
        ' the same order to pair each control with its slot.
        Dim ctl_num As Short = 1
        For Each ctl As Control In Me.Controls
' A failing property read is skipped, so the slot keeps whatever was set before the failure and
' the counter still advances.
On Error Resume Next
            With m_ControlPositions(ctl_num)
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
            End With
On Error GoTo 0
            ctl_num = ctl_num + 1
        Next ctl

        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ' Resize the controls to fit the new form size.
    Private Sub ResizeControls()
        ' Displace the controls.
        If Me.WindowState = FormWindowState.Minimized Then Return
        ' Example: a saved width of 400 and a current width of 600 give xscale 1.5, so a control
        ' saved at Left 20, Width 100 moves to 30 and widens to 150.
        Dim xscale As Single = Me.ClientRectangle.Width / m_FormWid
        Dim yscale As Single = Me.ClientRectangle.Height / m_FormHgt
        Dim ctl_num As Short = 1
        For Each ctl As Control In Me.Controls
On Error Resume Next
            With m_ControlPositions(ctl_num)
                ctl.Left = xscale * .Left_Renamed
                ctl.Top = yscale * .Top_Renamed
                ctl.Width = xscale * .Width_Renamed
                If Not TypeOf ctl Is Combobox Then
                    ctl.Height = yscale * .Height_Renamed
                End If
                ' Font size follows only the vertical scale, so widening the form alone leaves
                ' text size unchanged; a new Font is built because Font objects are immutable.
                ctl.Font = New Font(ctl.Font.Name, .FontSize * yscale, ctl.Font.Style, ctl.Font.Unit)

            End With
On Error GoTo 0
            ctl_num = ctl_num + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Replaces the selector code that duro63_LOAD1 reads to decide which file to show.
        FileOpen(1, (CurDir() & "\RECORD1.TXT"), OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub duro63_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        INPUT(1, la400.Text)
        FileClose()
        AutoSize = True
        SaveSizes()
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim Kh As Double
        INPUT(1, Kh)
        Dim k2 As Double
        INPUT(1, k2)
        FileClose(1)
        Dim r As Double
        ' SIZE.TXT holds two multipliers, height then width, applied to the outer size but
        ' assigned to the client size; for example, Kh 1.2 on a 500-pixel-tall form gives a
        ' 600-pixel client height.
        r = Kh * Me.Height
        Dim w As Double
        w = k2 * Width
        ClientSize = New System.Drawing.Size(w, r)
        Dim t As Double
        ' Centres on the primary screen using the size after resizing; for example, a 1080-pixel
        ' screen and a 600-pixel form give a top of 240.
        t = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Dim l As Double
        l = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Location = New System.Drawing.Point(l, t)
        AutoSize = False
    End Sub

    Private Sub duro63_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        INPUT(1, la400.Text)
        FileClose()
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Dim qq, NUMERO, NUMERO1, NUMERO2, NUMERO3, NUMERO4, NUMERO5, NUMERO6, NUMERO7 As Double
        Dim EMPR As String
        INPUT(1, EMPR)
        FileClose()
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        ' COLOR.TXT is read by position, so eight numbers must appear in this order; each is an
        ' OLE colour converted with FromOle below.
        INPUT(1, NUMERO)
        INPUT(1, NUMERO1)
        INPUT(1, NUMERO2)
        INPUT(1, NUMERO3)
        INPUT(1, NUMERO4)
        INPUT(1, NUMERO5)
        INPUT(1, NUMERO6)
        INPUT(1, NUMERO7)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        INPUT(1, qq)
        FileClose(1)
        BackColor = System.Drawing.ColorTranslator.FromOle(NUMERO)
        RichTextBox1.BackColor = System.Drawing.ColorTranslator.FromOle(NUMERO1)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(NUMERO3)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(NUMERO4)
        ' Each code opens one file on channel 1. Codes 0 and 9 use fixed names, 14 reads from the
        ' working folder, and the rest append the company identifier from MCIA.TXT. A code with no
        ' branch leaves channel 1 unopened, and the read below then raises a run-time error.
        If qq = 0 Then
            FileOpen(1, La400.Text + "DATOS.TXT", OpenMode.Input)
        End If
        If qq = 3 Then
            FileOpen(1, La400.Text + "INGRESOS" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 4 Then
            FileOpen(1, La400.Text + "EMPLEAD" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 5 Then
            FileOpen(1, La400.Text + "CATALOGO" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 6 Then
            FileOpen(1, La400.Text + "RFC" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 7 Then
            FileOpen(1, La400.Text + "NOMINA" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 8 Then
            FileOpen(1, La400.Text + "RECIBO" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 9 Then
            FileOpen(1, La400.Text + "TARIFAS.TXT", OpenMode.Input)
        End If
        If qq = 10 Then
            FileOpen(1, La400.Text + "datosdim" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 11 Then
            FileOpen(1, La400.Text + "TARJETA" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 12 Then
            FileOpen(1, La400.Text + "SALINT" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 13 Then
            FileOpen(1, La400.Text + "DATOS" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 14 Then
            FileOpen(1, CurDir() + "\ERROR.TXT", OpenMode.Input)
        End If
        If qq = 15 Then
            FileOpen(1, La400.Text + "REIMS1" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 16 Then
            FileOpen(1, La400.Text + "REIMS2" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 17 Then
            FileOpen(1, la400.Text + "REIMS3" + EMPR + ".TXT", OpenMode.Input)
        End If
        If qq = 18 Then
            FileOpen(1, la400.Text + "REIMS4" + empr + ".TXT", OpenMode.Input)
        End If
        ' LOF gives the file length, so the whole file is read as one string.
        RichTextBox1.Text = InputString(1, LOF(1))
        FileClose()
        RichTextBox1.Focus()
    End Sub
End Class
