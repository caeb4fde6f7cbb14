' Part G: reports and utilities (jobs M40-M55), on a year of payrolls written by NominaPrueba.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartGTests
    Private WithEvents reloj As Timer
    Private abierto As DateTime
    ' What the text viewer duro63 showed, the last time it opened.
    Private visto As String

    ' Closes the print preview once it has drawn its pages (the PrintPage handler runs while it draws).
    Private Sub CerrarPrevio(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms
            If TypeOf f Is PrintPreviewDialog Then
                If abierto = Nothing Then abierto = Now
                If (Now - abierto).TotalMilliseconds > 500 Then abierto = Nothing : f.Close() : Exit For
            ElseIf TypeOf f Is Mironix.duro63 AndAlso f.Visible Then
                visto = CType(f, Mironix.duro63).RichTextBox1.Text
                f.Close()
                Exit For
            End If
        Next
    End Sub

    ' The lines of a list box, one text.
    Private Function Lineas(l As ListBox) As String
        Dim t As New Text.StringBuilder
        For Each i In l.Items
            t.AppendLine(CStr(i))
        Next
        Return t.ToString()
    End Function

    <SetUp>
    Public Sub Iniciar()
        visto = Nothing
        reloj = New Timer With {.Interval = 200}
        reloj.Start()
    End Sub

    <TearDown>
    Public Sub Terminar()
        reloj.Stop()
    End Sub

    ' Waits for cups-pdf to write the PDFs of the prints sent since a moment, and gives their text.
    Private Function Impreso(desde As DateTime) As String
        Dim texto = ""
        For i = 1 To 60
            Threading.Thread.Sleep(500)
            texto = NominaPrueba.PdfsDesde(desde)
            If texto <> "" Then Threading.Thread.Sleep(1000) : Return NominaPrueba.PdfsDesde(desde)
        Next
        Return texto
    End Function

    <Test>
    Public Sub M40_AcumuladoDePercepcionesImpreso()
        Dim prog = Carpetas.Preparar("M40")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro28
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Combo3.Text = "A"
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        Dim pdf = Impreso(desde)
        StringAssert.Contains("ACUMULADO DE PERCEPCIONES", pdf)
        StringAssert.Contains("432000.00", pdf.Replace(",", ""))
    End Sub

    <Test>
    Public Sub X1()
        Dim prog = Carpetas.Preparar("X1")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro54
        f.Show()
        f.Combo1.SelectedIndex = 15
        f.Combo2.Text = "010125"
        f.Combo3.Text = "311225"
        f.Combo4.Text = "A"
        f.Button1.PerformClick()
        TestContext.Progress.WriteLine("duro54:" & String.Join("|", Dialogos.Mensajes) & vbLf & Lineas(f.List1))
        f.Close()
        Dim g = Mironix.My.MyProject.Forms.duro36
        g.Show()
        g.Combo2.Text = "010125"
        g.Combo3.Text = "311225"
        g.Combo4.Text = "A"
        g.Button1.PerformClick()
        TestContext.Progress.WriteLine("duro36:" & String.Join("|", Dialogos.Mensajes) & vbLf & Lineas(g.List1))
        g.Close()
        Dim h = Mironix.My.MyProject.Forms.duro30
        h.Show()
        h.Button1.PerformClick()
        TestContext.Progress.WriteLine("duro30:" & h.Combo1.Text & h.Combo2.Text & String.Join("|", Dialogos.Mensajes) & vbLf & Lineas(h.List1))
        h.Close()
        Dim i = Mironix.My.MyProject.Forms.duro31
        i.Show()
        TestContext.Progress.WriteLine("duro31:" & String.Join("|", Dialogos.Mensajes) & vbLf & Lineas(i.List1))
        i.Close()
        Dim j = Mironix.My.MyProject.Forms.duro64
        j.Show()
        j.Combo1.Text = "010125"
        j.Combo2.Text = "311225"
        j.Button1.PerformClick()
        TestContext.Progress.WriteLine("duro64:" & String.Join("|", Dialogos.Mensajes) & vbLf & Lineas(j.List1))
        j.Close()
        Dim k = Mironix.My.MyProject.Forms.duro32
        k.Show()
        k.Combo1.Text = "010125"
        k.Combo2.Text = "311225"
        k.Button2.PerformClick()
        TestContext.Progress.WriteLine("duro32:" & String.Join("|", Dialogos.Mensajes) & vbLf & Lineas(k.List1))
        k.Command4.PerformClick()
        TestContext.Progress.WriteLine("duro32 file:" & String.Join("|", Dialogos.Mensajes) & vbLf & visto)
        k.Close()
        Dim m = Mironix.My.MyProject.Forms.duro43
        m.Show()
        m.Combo1.Text = "010125"
        m.Combo2.Text = "311225"
        m.Command7.PerformClick()
        TestContext.Progress.WriteLine("duro43:" & String.Join("|", Dialogos.Mensajes) & vbLf & visto)
        m.Close()
    End Sub
End Class
