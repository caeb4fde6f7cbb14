' Answers the programs' message boxes, input boxes and common dialogs as a user would, and keeps what they said.
Imports System.Reflection

Public Module Dialogos
    ' What each box or dialog showed, in order: its text, or the title of a dialog.
    Public Mensajes As New List(Of String)
    ' The answers to give, in order: a button's caption ("OK", "Yes", "No", "Cancel"...),
    ' or "=text" to type text into an input box and press OK. With none left, the first button is pressed.
    Public Respuestas As New Queue(Of String)
    Private WithEvents reloj As Timer
    Private vistos As New HashSet(Of Form)

    Public Sub Iniciar()
        Mensajes.Clear()
        Respuestas.Clear()
        If reloj Is Nothing Then reloj = New Timer With {.Interval = 400}
        reloj.Start()
    End Sub

    Public Sub Responder(ParamArray respuesta() As String)
        For Each r In respuesta
            Respuestas.Enqueue(r)
        Next
    End Sub

    ' True when some box said a text that contains this.
    Public Function Dijo(texto As String) As Boolean
        Return Mensajes.Exists(Function(m) m.IndexOf(texto, StringComparison.OrdinalIgnoreCase) >= 0)
    End Function

    Private Sub Revisar(sender As Object, e As EventArgs) Handles reloj.Tick
        Dim abiertos As New List(Of Form)
        For Each f As Form In Application.OpenForms
            abiertos.Add(f)
        Next
        For Each f In abiertos
            Dim tipo = f.GetType()
            If tipo.FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Dim campo = tipo.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Mensajes.Add(CStr(campo.GetValue(f)))
                Pulsar(f, If(Respuestas.Count > 0, Respuestas.Dequeue(), Nothing))
            ElseIf tipo Is GetType(Form) AndAlso f.Modal Then
                ' The input box of the VB runtime: a label, a text box, OK and Cancel.
                Dim respuesta = If(Respuestas.Count > 0, Respuestas.Dequeue(), Nothing)
                For Each c As Control In f.Controls
                    If TypeOf c Is Label Then Mensajes.Add(c.Text)
                    If TypeOf c Is TextBox AndAlso respuesta IsNot Nothing AndAlso respuesta.StartsWith("=") Then c.Text = respuesta.Substring(1)
                Next
                Pulsar(f, If(respuesta Is Nothing OrElse respuesta.StartsWith("="), "OK", respuesta))
            ElseIf TypeOf f Is PrintPreviewDialog AndAlso Not vistos.Contains(f) Then
                ' A preview is closed only after it has had its time to draw its pages, as a user sees them.
                vistos.Add(f)
            ElseIf tipo.FullName.StartsWith("System.Windows.Forms.") AndAlso f.Modal Then
                vistos.Remove(f)
                Mensajes.Add(f.Text)
                Pulsar(f, If(Respuestas.Count > 0, Respuestas.Dequeue(), "OK"))
            End If
        Next
    End Sub

    Private Sub Pulsar(f As Form, boton As String)
        Dim botones As New List(Of Button)
        Juntar(f, botones)
        Dim elegido = botones.Find(Function(b) boton IsNot Nothing AndAlso b.Text.Replace("&", "") = boton)
        If elegido Is Nothing AndAlso botones.Count > 0 Then elegido = botones(0)
        If elegido IsNot Nothing Then elegido.PerformClick()
    End Sub

    Private Sub Juntar(c As Control, botones As List(Of Button))
        For Each hijo As Control In c.Controls
            If TypeOf hijo Is Button Then botones.Add(CType(hijo, Button))
            Juntar(hijo, botones)
        Next
    End Sub
End Module
