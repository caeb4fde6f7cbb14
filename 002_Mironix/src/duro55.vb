Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports System.Text
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro55
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Builds the controls through InitializeComponent and does nothing else, so no control sizes
	''' are recorded while the form is being constructed.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Components are released only on an explicit Dispose call, because during finalization
		' the managed objects they hold may already be gone.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Text36 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Command5 As System.Windows.Forms.Button
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Text36 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.La400 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Location = New System.Drawing.Point(252, 163)
        Me.Command4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(100, 26)
        Me.Command4.TabIndex = 7
        Me.Command4.Text = "&Bancomer"
        Me.ToolTip1.SetToolTip(Me.Command4, "Genera archivo Tarjeta.txt para el banco.")
        Me.Command4.UseCompatibleTextRendering = True
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command5
        '
        Me.Command5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command5.Location = New System.Drawing.Point(252, 130)
        Me.Command5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command5.Name = "Command5"
        Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command5.Size = New System.Drawing.Size(100, 26)
        Me.Command5.TabIndex = 6
        Me.Command5.Text = "&Santander"
        Me.ToolTip1.SetToolTip(Me.Command5, "Genera archivo Tarjeta.txt para el banco.")
        Me.Command5.UseCompatibleTextRendering = True
        Me.Command5.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(108, 163)
        Me.Command2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(100, 26)
        Me.Command2.TabIndex = 1
        Me.Command2.Text = "&Banorte"
        Me.ToolTip1.SetToolTip(Me.Command2, "Genera archivo Tarjeta.txt para el banco.")
        Me.Command2.UseCompatibleTextRendering = True
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(108, 130)
        Me.Command1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(100, 26)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "&HSBC"
        Me.Command1.UseCompatibleTextRendering = True
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(2, 46)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(278, 18)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Numero de Emisora y Consecutivo"
        '
        'Text36
        '
        Me.Text36.AcceptsReturn = True
        Me.Text36.BackColor = System.Drawing.SystemColors.Window
        Me.Text36.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text36.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text36.Location = New System.Drawing.Point(278, 45)
        Me.Text36.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text36.MaxLength = 0
        Me.Text36.Name = "Text36"
        Me.Text36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text36.Size = New System.Drawing.Size(153, 20)
        Me.Text36.TabIndex = 0
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(278, 70)
        Me.Text1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(97, 20)
        Me.Text1.TabIndex = 9
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(180, 196)
        Me.Command3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(100, 26)
        Me.Command3.TabIndex = 2
        Me.Command3.Text = "&Salir"
        Me.Command3.UseCompatibleTextRendering = True
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 70)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(274, 18)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Fecha MMDDAAAA"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 198)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 23)
        Me.ProgressBar1.TabIndex = 12
        '
        'La400
        '
        Me.La400.AutoSize = True
        Me.La400.Location = New System.Drawing.Point(74, 231)
        Me.La400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(51, 17)
        Me.La400.TabIndex = 98
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(105, 18)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 17)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "Label1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(283, 18)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 17)
        Me.Label4.TabIndex = 100
        Me.Label4.Text = "Label1"
        '
        'duro55
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Highlight
        Me.CancelButton = Me.Command3
        Me.ClientSize = New System.Drawing.Size(440, 257)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.La400)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Text36)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MinimizeBox = False
        Me.Name = "duro55"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IMPRIME O GENERA ARCHIVO PARA BANCO"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Hidden label whose Text is shown as the folder name in the message at the end of
    ''' Command4_Click when the file is generated.
    ''' </summary>
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
#End Region 

    ''' <summary>
    ''' Kept between clicks so the printer and pages chosen in the print dialog are reused by later
    ''' previews and prints.
    ''' </summary>
    Dim prtSettings As Printing.PrinterSettings
    Dim prtDoc As Printing.PrintDocument
    ''' <summary>
    ''' Created on the first click of Command4 and kept on the form, so imprimir1 is attached to its
    ''' PrintPage event only once.
    ''' </summary>
    Dim prtDoc1 As Printing.PrintDocument
    Dim prtDoc2 As Printing.PrintDocument
    Dim prtDoc3 As Printing.PrintDocument

    Dim printFont As Font
    ''' <summary>
    ''' RC, HO, SECU and TIM2 are set to zero in Command4_Click before the preview and again before
    ''' Print, so each rendering of prtDoc1 starts from the same values.
    ''' </summary>
    Dim lineaActual As Integer
    Dim RC As Single
    Dim HO As Single
    Dim SECU As Single
    Dim TIM2 As Double

    ''' <summary>
    ''' Filled from index 1 by SaveSizes. ReDim with Controls.Count gives Count + 1 slots, so with
    ''' 13 controls the indices run 0 to 13 and slot 0 stays empty.
    ''' </summary>
    Dim m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client size at the time SaveSizes ran. ResizeControls divides the current client size by
    ''' these values to get its scale ratios.
    ''' </summary>
    Dim m_FormWid As Single
    Dim m_FormHgt As Single

    ''' <summary>
    ''' Records the layout that ResizeControls later scales. It must run before any resize, because
    ''' ResizeControls reads both the slots and the saved form size.
    ''' </summary>
    Private Sub SaveSizes()
        Dim ctl As System.Windows.Forms.Control
        Dim i As Short

        ' Save each control's position and size.
        ReDim m_ControlPositions(Me.Controls.Count)
        i = 1
        For Each ctl In Me.Controls
            ' Errors from any control are ignored so one failing property does not stop the loop.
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

        ' Save the form's current client size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Scales every control from the layout that SaveSizes recorded, using the ratio of the current
    ''' client size to the saved one. For example, if the saved width is 440 and the form is now 880
    ''' wide, xratio is 2, so Command1 at Left 108 with Width 100 moves to 216 and becomes 200 wide.
    ''' </summary>
    Private Sub ResizeControls()
        Dim ctl As System.Windows.Forms.Control
        Dim i As Short
        Dim xratio As Single
        Dim yratio As Single

        ' Nothing to do while minimized.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' Get the form's current client area size.
        xratio = Me.ClientRectangle.Width / m_FormWid
        yratio = Me.ClientRectangle.Height / m_FormHgt

        ' Resize each of the form's controls.
        i = 1
        ' Me.Controls must be in the same order as when SaveSizes ran, because slot i is matched
        ' to the i-th control.
        For Each ctl In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(xratio * .Left_Renamed)
                ctl.Top = CInt(yratio * .Top_Renamed)
                ctl.Width = CInt(xratio * .Width_Renamed)
                ' ComboBox height is not set here because it follows its font.
                If TypeOf ctl Is ComboBox = False Then
                    ctl.Height = CInt(yratio * .Height_Renamed)
                End If
                ' Font size follows yratio only.
                Dim oldFont As Font = ctl.Font
                ' The font is rebuilt from the saved point size and is never scaled from the
                ' current size, so repeated resizes do not compound. A saved size of 10 points
                ' with yratio 2, for example a height going from 257 to 514, gives 20 points.
                ctl.Font = New Font(ctl.Font.Name, yratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                ' The replaced font is released unless it is the form's own font, which controls
                ' share by default and which must stay usable.
                If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                On Error GoTo 0
            End With
            On Error GoTo 0
            i = i + 1
        Next ctl
    End Sub

    ''' <summary>
    ''' Runs on every resize. Minimizing is ignored inside ResizeControls, so restoring the form
    ''' rescales from the saved layout and not from a minimized size.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
    ''' <summary>
    ''' Reads a value from MCIA.TXT, asks whether to print the report or generate the file, and
    ''' records that choice in RECORD1.TXT. It then shows a preview of prtDoc1 in both cases. When
    ''' printing, it sends prtDoc1 to the printer chosen in the dialog. When generating, it reports
    ''' the file and opens duro63.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click

        Dim RECORD2 As String
        ' MCIA.TXT is read from the current directory, not the program folder. Input reads only
        ' its first field, and a missing file raises an error here.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Try
            Input(1, RECORD2)
        Finally
            FileClose(1)
        End Try
        Dim A As String
        Dim R9 As Single
        ' MsgBox returns MsgBoxResult.Ok, whose value is 1, for Aceptar. So OK sets R9 = 0 (print
        ' the report) and Cancel sets R9 = 1 (generate the file).
        A = CStr(MsgBox("Si teclea aceptar Imprime Reporte, si teclea cancelar, Genera archivo. ", MsgBoxStyle.OkCancel, "Iprimir Reporte del Banco o Generar ASCII."))
        If A = CStr(1) Then
            R9 = 0
        Else
            R9 = 1
        End If
        ' The choice is written to RECORD1.TXT before the preview below runs. The preview runs for
        ' both choices.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, R9)
        FileClose(1)

        ' Created before the branch on R9 so that both paths can dispose it, either at label 7070
        ' or when the print dialog is cancelled.
        Dim objnsdialog As New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New Printing.PrinterSettings
        End If

        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            ' prtDoc1 is kept between clicks, so the handler is attached only once. Attaching it
            ' on every click would run imprimir1 several times per page.
            AddHandler prtDoc1.PrintPage, AddressOf imprimir1
        End If
        ' These form fields are reset before the preview renders prtDoc1. They are reset again
        ' before Print because the preview has already rendered the document once.
        RC = 0
        HO = 0
        SECU = 0
        TIM2 = 0
        ' The preview lays out pages with these settings, so the previewed pages match the printer
        ' chosen the last time.
        prtDoc1.PrinterSettings = prtSettings

        Dim dlgPrvw As New PrintPreviewDialog
        dlgPrvw.Document = prtDoc1
        dlgPrvw.StartPosition = FormStartPosition.CenterScreen
        dlgPrvw.WindowState = FormWindowState.Maximized

        dlgPrvw.PrintPreviewControl.Zoom = 1.0
        dlgPrvw.Text = "Previo de Impresion"
        ' The preview blocks until the user closes it. The code that follows continues from that
        ' point, whatever the choice was.
        dlgPrvw.ShowDialog()
        If prtSettings Is Nothing Then
            prtSettings = New Printing.PrinterSettings
        End If

        ' When generating the file, the print dialog and Print are skipped.
        If R9 = 1 Then GoTo 7070
        With objnsdialog
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' With AllowSomePages, this range lets the user pick any pages between 1 and 999.
            ' FromPage and ToPage start as the full range.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            If objnsdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The returned settings replace the stored ones, so the next click starts with
                ' this printer and this page range.
                prtSettings = objnsdialog.PrinterSettings
            Else
                ' Cancelling the print dialog leaves without printing. RECORD1.TXT still holds 0.
                dlgPrvw.Dispose()
                objnsdialog.Dispose()
                Exit Sub
            End If
        End With
        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf imprimir1
        End If
        RC = 0
        HO = 0
        SECU = 0
        TIM2 = 0
        prtDoc1.PrinterSettings = prtSettings
        dlgPrvw.Document = prtDoc1

        If prtSettings Is Nothing Then
            prtSettings = New Printing.PrinterSettings
        End If
        prtDoc1.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' Print renders prtDoc1 a second time, starting again from the reset counters, and sends
        ' the pages through the controller set above.
        prtDoc1.Print()

7070:
        ' Reached directly when R9 = 1, or after Print finishes when R9 = 0. Both dialogs are
        ' released here on either path.
        dlgPrvw.Dispose()
        objnsdialog.Dispose()
        If R9 = 1 Then
            MsgBox("SE GENERO EL ARCHIVO TARJETA" & RECORD2 & " EN LA CARPETA " & Me.La400.Text)
        End If
        If R9 = 1 Then
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            ' RECORD1.TXT is overwritten with 11 before duro63 opens, replacing the 1 written
            ' above.
            PrintLine(1, 11)
            FileClose(1)
            ' duro63 opens only after RECORD1.TXT holds 11. Its default instance is closed once
            ' its modal dialog returns.
            duro63.ShowDialog()
            duro63.Close()
        End If

    End Sub

End Class
