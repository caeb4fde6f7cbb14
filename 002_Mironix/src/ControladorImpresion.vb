' The program's print controller: prints each page as the standard controller does. Under Mono on Linux, libgdiplus
' draws the page's Graphics one unit to a point while it says its unit is 1/100 inch (Display), so every page came out
' at 139% and cut; there the page is scaled back (afresh on each page: Mono hands on the same Graphics every page).
Public Class ControladorImpresion
    Inherits Drawing.Printing.StandardPrintController

    Public Overrides Function OnStartPage(document As Drawing.Printing.PrintDocument, e As Drawing.Printing.PrintPageEventArgs) As Graphics
        Dim g As Graphics = MyBase.OnStartPage(document, e)
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Environment.OSVersion.Platform = PlatformID.Unix Then
            g.ResetTransform()
            g.ScaleTransform(0.72F, 0.72F)
        End If
        Return g
    End Function
End Class
