' Prints this form's reports by writing two flag files, RECORD7.TXT and RECORD8.TXT, in the
' current directory and then calling a print routine. On load it shows a path read from PATH5.TXT
' and fills the combo boxes with their allowed codes. Report printing reuses one printer settings
' object and one document across calls, and shows a preview before the print dialog.
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Class duro35
  Inherits System.Windows.Forms.Form

  Private Structure ControlPositionType
     Public Left_Renamed As Single
     Public Top_Renamed As Single
     Public Width_Renamed As Single
     Public Height_Renamed As Single
     Public FontSize As Single
  End Structure
  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    ' Channel 1 is closed after each write because the same file number cannot be open twice at
    ' once.
    FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
    PrintLine(1, 1)
    FileClose(1)
    FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
    PrintLine(1, 0)
    FileClose(1)
    ' Both flag files are written and closed before imprimir1 runs.
    imprimir1()
  End Sub

  Private Sub duro35_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim ruta As String
    ' If PATH5.TXT is missing from the current directory, FileOpen throws and the form fails to
    ' load; Input reads only the first field.
    FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
    Input(1, ruta)
    FileClose(1)
    La400.Text = ruta
    SaveSizes()
    Combo1.Items.AddRange(New Object() {"S", "Q", "M"})
    Combo2.Items.AddRange(New Object() {"S", "N"})
    Combo3.Items.AddRange(New Object() {"S", "N"})
    Combo4.Items.AddRange(New Object() {"S", "N"})
  End Sub

  Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
    Imprimir_Reporte(1)
  End Sub

  Private Sub Command5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
    Imprimir_Reporte(0)
  End Sub

  ' RECORD7=2 sends imprimir's report to the printer; RECORD8 picks the breakdown (1) or the summary (0), as Button1/Button2 do on screen.
  Private Sub Imprimir_Reporte(ByVal desglose As Integer)
    FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
    PrintLine(1, 2)
    FileClose(1)
    FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
    PrintLine(1, desglose)
    FileClose(1)
    If prtSettings Is Nothing Then prtSettings = New PrinterSettings
    If prtDoc Is Nothing Then
      prtDoc = New DocumentoImpresion
      ' The handler is attached only when the document is created, so repeated reports do not call
      ' imprimir twice for each page.
      AddHandler prtDoc.PrintPage, AddressOf imprimir
    End If
    prtDoc.PrinterSettings = prtSettings
    Dim prtPrevDlg As New System.Windows.Forms.PrintPreviewDialog
    prtPrevDlg.Document = prtDoc
    prtPrevDlg.Text = "Previo de Impresion"
    prtPrevDlg.ShowDialog()
    Dim prtDg As New System.Windows.Forms.PrintDialog
    prtDg.PrinterSettings = prtSettings
    ' Cancelling still leaves both flag files rewritten, and the stored settings stay as they
    ' were.
    If prtDg.ShowDialog() <> DialogResult.OK Then Exit Sub
    ' Keeping the chosen settings makes the next report start with the same printer.
    prtSettings = prtDg.PrinterSettings
    prtDoc.PrinterSettings = prtSettings
    prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
    prtDoc.Print()
  End Sub

  Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
    Me.Close()
  End Sub

  Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
    ShellandWait("CALC.EXE", 0)
  End Sub

  ' Enter moves on to the next field, as the arrow keys do.
  Private Sub Campo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress, Combo2.KeyPress, Combo3.KeyPress, Combo4.KeyPress, Text2.KeyPress, Text3.KeyPress, Text6.KeyPress, Text7.KeyPress, Text9.KeyPress, Text10.KeyPress, Text11.KeyPress, Text12.KeyPress, Text14.KeyPress, Text15.KeyPress
    If eventArgs.KeyChar = Chr(13) Then
      ' Moves forward among tab stops and wraps from the last field to the first; setting Handled
      ' keeps the Enter key from reaching the control.
      Me.SelectNextControl(eventSender, True, True, False, True)
      eventArgs.Handled = True
    End If
  End Sub

End Class
