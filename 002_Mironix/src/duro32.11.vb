' Button2's handler recreates RECORD1.TXT holding 1, zeroes four shared values, then calls
' imprimir4.
Option Strict Off
Option Explicit On
Partial Public Class duro32
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        ''Se creo y grabo el record_1.


        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)

        PrintLine(1, 1)
        FileClose(1)
        ' These are reset before imprimir4 runs.
        REC = 0
        HH = 0
        TIF = 0
        HULE = 0

        imprimir4()

    End Sub
#End Region
End Class
