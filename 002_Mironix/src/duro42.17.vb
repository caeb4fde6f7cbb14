Option Strict Off
Option Explicit On
Partial Public Class duro42
    Inherits System.Windows.Forms.Form
    ' The fields the form's printing and resizing use, as the other print forms declare them
    ' (duro55.vb).
    Dim prtSettings As System.Drawing.Printing.PrinterSettings
    Dim prtDoc As System.Drawing.Printing.PrintDocument
    Dim PR As Double
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single
End Class
