' Opens duro50 as a modal dialog when Command4 is clicked, after clearing this form's
' always-on-top flag.
Option Explicit On
Imports ADODB
Imports Mironix.Module1
Imports System.Data.SqlClient
Imports System
Imports System.Math
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        TopMost = False
        ' Blocks until duro50 is dismissed, so the following Close runs only afterwards.
        duro50.ShowDialog()
        duro50.Close()
    End Sub

End Class
