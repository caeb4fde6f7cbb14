' Shows lines of text in a fixed-width list box, with buttons to print them or close the form. The
' controls scale in proportion when the form is resized. SaveSizes records each control's bounds
' and font size, plus the client size. ResizeControls multiplies those saved values by the ratio
' of the current client size to the saved one, and does nothing until SaveSizes has filled the
' array. Command1_Click keeps one printer-settings object and one print document, wired to
' imprimir, across clicks. It shows a preview first and prints only if the user confirms the print
' dialog.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro62
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Components are released only on an explicit Dispose; a finalizer call (Disposing False)
		' skips them.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.La400 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(320, 402)
        Me.Command2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(90, 26)
        Me.Command2.TabIndex = 2
        Me.Command2.Text = "&Salir"
        Me.Command2.UseCompatibleTextRendering = True
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(216, 402)
        Me.Command1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(90, 26)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "&Imprimir"
        Me.Command1.UseCompatibleTextRendering = True
        Me.Command1.UseVisualStyleBackColor = False
        '
        'List1
        '
        Me.List1.BackColor = System.Drawing.SystemColors.Window
        Me.List1.Cursor = System.Windows.Forms.Cursors.Default
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.List1.ItemHeight = 14
        Me.List1.Location = New System.Drawing.Point(8, 0)
        Me.List1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.List1.Name = "List1"
        Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List1.Size = New System.Drawing.Size(566, 396)
        Me.List1.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 404)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 23)
        Me.ProgressBar1.TabIndex = 3
        '
        'La400
        '
        Me.La400.AutoSize = True
        Me.La400.Location = New System.Drawing.Point(141, 408)
        Me.La400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(39, 13)
        Me.La400.TabIndex = 100
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        '
        'duro62
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Highlight
        Me.CancelButton = Me.Command2
        Me.ClientSize = New System.Drawing.Size(584, 430)
        Me.Controls.Add(Me.La400)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.List1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MinimizeBox = False
        Me.Name = "duro62"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CALCULO DE ISR TARIFAS MENSUALES"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label
#End Region 
	Private prtSettings As Printing.PrinterSettings
	Private prtDoc As Printing.PrintDocument
	Private prtDoc1 As Printing.PrintDocument 'Nuevo
	Private printFont As Drawing.Font
	Private lineaActual As Integer

    ''' <summary>
    ''' Layout of one control as it was when SaveSizes ran, used as the base for every later
    ''' rescale.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Integer
        Dim Top_Renamed As Integer
        Dim Width_Renamed As Integer
        Dim Height_Renamed As Integer
        Dim FontSize As Single   'Point size
    End Structure

    ''' <summary>
    ''' Entries start at index 1 and follow the enumeration order of Controls, so index 0 is never
    ''' filled.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

    Private Sub SaveSizes()

        Dim i As Short
        Dim ctl As Control

        ' ReDim with Controls.Count gives indices 0 through Count, so each of the Count controls
        ' gets its own slot from 1 upward.
        ReDim m_ControlPositions(Controls.Count)
        i = 1
        ' ResizeControls walks Controls in this same order, so adding or removing controls after
        ' this call would pair controls with the wrong saved entries.
        For Each ctl In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                ' Errors are ignored here, so a control that fails to report a value keeps zeros
                ' in its entry.
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        'Save the form's size
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    'Resize the controls to fit the current size of the form.
    Private Sub ResizeControls()
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        Dim i As Short
        Dim ctl As Control

        Dim fx As Single
        Dim fy As Single

        'Get the form's current scale factor.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' A minimized form has an empty client area, which would shrink every control to nothing.
        ' For example, a saved width of 584 and a current width of 876 give fx = 1.5, so
        ' Command1's Left of 216 becomes 324.
        fx = Me.ClientRectangle.Width / m_FormWid
        fy = Me.ClientRectangle.Height / m_FormHgt
        'Place the controls.
        i = 1
        For Each ctl In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = fx * .Left_Renamed
                ctl.Top = fy * .Top_Renamed
                ctl.Width = fx * .Width_Renamed
                ' A ComboBox sizes its own height from its font, so only its width is scaled.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = fy * .Height_Renamed
                End If
                Dim oldFont As Font = ctl.Font
                ' Font size follows the vertical factor only; an 8-point font with fy = 1.5
                ' becomes 12 points.
                ctl.Font = New Font(ctl.Font.Name, fy * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                ' The replaced font is freed unless it is the form's own font, which child
                ' controls may share.
                If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Call ResizeControls()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click '7 de abril de 2005
        Dim locprtdg As New PrintDialog
        ' Settings live in a field, so printer and page choices carry over to the next click.
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        If prtDoc Is Nothing Then
            ' The handler is attached only when the document is first created, so repeat clicks do
            ' not call imprimir twice per page.
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, New PrintPageEventHandler(AddressOf imprimir)
        End If
        prtDoc.PrinterSettings = prtSettings
        Dim preview As New PrintPreviewDialog
        preview.Document = prtDoc
        preview.StartPosition = FormStartPosition.CenterScreen
        preview.WindowState = FormWindowState.Maximized
        preview.PrintPreviewControl.Zoom = 1
        preview.Text = "Previo de Impresion"
        preview.ShowDialog()

        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        With locprtdg
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' Allows the user to pick any page range from 1 to 999 in the dialog.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' Cancelling frees both dialogs and returns without printing.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                preview.Dispose()
                .Dispose()
                Exit Sub
            End If
        End With
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, New PrintPageEventHandler(AddressOf imprimir)
        End If
        prtDoc.PrinterSettings = prtSettings
        preview.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        ' Without a fresh controller, output would go through the preview's controller instead of
        ' reaching the printer.
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()  'Calls the print document
        preview.Dispose()
        locprtdg.Dispose()
    End Sub

End Class
