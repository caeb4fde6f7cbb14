' The program's print document. Mono's print preview starts the document's Print again from its OnPaint, with no
' guard, when a page handler's message box repaints it during the first Print; that second run then waited for ever
' on the first run's busy marker. Here a Print that begins while the same document's Print is under way ends at once,
' before its print controller starts, as .NET's preview never starts one inside another.
Public Class DocumentoImpresion
    Inherits Drawing.Printing.PrintDocument

    Private imprimiendo As Boolean

    Protected Overrides Sub OnBeginPrint(e As Drawing.Printing.PrintEventArgs)
        If imprimiendo Then
            e.Cancel = True
            Return
        End If
        imprimiendo = True
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnEndPrint(e As Drawing.Printing.PrintEventArgs)
        imprimiendo = False
        MyBase.OnEndPrint(e)
    End Sub
End Class
