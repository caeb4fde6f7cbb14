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
    ' OpenMode.Output replaces any earlier contents; CurDir is the working folder, not necessarily
    ' the program folder.
    FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
    PrintLine(1, 1)
    FileClose(1)
    FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
    PrintLine(1, 0)
    FileClose(1)
    ' Both marker files are closed first, so their values are written out before printing starts.
    imprimir1()
  End Sub

End Class
