' Windows form whose button handlers maintain per-company parameter files and launch other modal
' forms, passing data through text files rather than arguments. Most handlers first read the
' company code from the first field of MCIA.TXT in the current directory, then build file names by
' appending that code or a two-character year suffix to the La400.Text prefix. The suffix is the
' last two characters of the date stored in FEDIA<code>.TXT. Before opening another form, several
' handlers rewrite RECORD*.TXT flag files so those values are in place while the dialog runs.
' Every handler uses file number 1 and closes it before reopening it, and many finish by calling
' update1 to refresh the form.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Layout is recomputed on every resize, including the first sizing when the form is shown.
        ResizeControls()
    End Sub
    Private Sub Command10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command10.Click
        ' RECORD1.TXT is reset to 0 before duro56 opens. Output mode truncates any earlier
        ' content.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        duro56.ShowDialog()
        duro56.Close()
        ' update1 runs only after duro56 has been closed, so the form refreshes after the dialog's
        ' work is done.
        update1()
    End Sub
    Private Sub Command11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command11.Click
        ' Dir returns an empty string when descarga.exe is absent from the current directory. Only
        ' in that case is actual() called before the program is launched.
        If Dir(CurDir() + "\descarga.exe") = "" Then
            actual()
        End If
        ' The Command9 handler runs synchronously, so its work finishes before descarga starts.
        Command9_Click(Command9, New System.EventArgs())
        Dim overTimer As String
        ' Shell starts descarga hidden and returns at once, without waiting for it to exit.
        overTimer = Shell("descarga", AppWinStyle.Hide)
    End Sub

    Private Sub Command12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command12.Click
        Dim nombre As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose(1)
        ' La400.Text is joined directly to the file name, so it must end with a path separator for
        ' the file to land inside that folder.
        FileOpen(1, La400.Text + "SUADOS" + nombre + ".TXT", OpenMode.Output)
        PrintLine(1, "C:\Cobranza\sua\")
        FileClose(1)
        update1()
    End Sub
    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Dim FECHA As String
        Dim AÑO As String
        Dim UMA As Double
        Dim ENTRADA As String
        Dim nombre As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + nombre + ".TXT", OpenMode.Input)
        Input(1, FECHA)
        FileClose(1)
        ' The last two characters of FECHA select the year's file. For example, a FECHA ending in
        ' "24" opens MIN124.TXT.
        FileOpen(1, La400.Text + "MIN1" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Input)
        Input(1, AÑO)
        FileClose(1)
        ' The file stores the amount multiplied by 100. A stored 10857 becomes 108.57 here, and
        ' Str adds a leading space for the positive value shown as the prompt default.
        UMA = Val(AÑO) / 100
        AÑO = Str(UMA)
        ENTRADA = InputBox("Teclear con dos enteros y dos decimales.", "UMA", AÑO)
        ' InputBox returns an empty string on Cancel, which skips every write and only refreshes.
        If ENTRADA = "" Then GoTo ALARMA
        Text6.Text = ENTRADA
        ' Entries whose numeric value is 1 or less are rejected. Text6 has already been changed by
        ' then, but no file is written.
        If Val(Text6.Text) <= 1 Then GoTo ALARMA
        FileOpen(1, La400.Text + "MIN2" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Output)
        ' The text is converted to a number and scaled back up, so "108.57" is saved as 10857. The
        ' same value goes to MIN2 and MIN1, both under La400.Text and in the current directory.
        PrintLine(1, Text6.Text * 100)
        FileClose(1)
        FileOpen(1, CurDir() + "\MIN2" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Output)
        PrintLine(1, Text6.Text * 100)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN1" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Output)
        PrintLine(1, Text6.Text * 100)
        FileClose(1)
        FileOpen(1, CurDir() + "\MIN1" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Output)
        PrintLine(1, Text6.Text * 100)
        FileClose(1)
ALARMA:
        update1()
    End Sub
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        Dim FECHA As String
        Dim AÑO As String
        Dim UMA As Double
        Dim ENTRADA As String
        Dim ZONA2 As String
        Dim ZONA1 As String
        Dim nombre As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + nombre + ".TXT", OpenMode.Input)
        Input(1, FECHA)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN4" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Input)
        Input(1, AÑO)
        FileClose(1)
        ' The two figures shown in the prompt depend on the year suffix. For a suffix outside
        ' 18–25, ZONA2 and ZONA1 stay unassigned and the prompt shows no figures.
        If Microsoft.VisualBasic.Right(FECHA, 2) = "18" Then ZONA2 = "88.36" : ZONA1 = "88.36"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "19" Then ZONA2 = "176.72" : ZONA1 = "102.68"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "20" Then ZONA2 = "185.56" : ZONA1 = "123.22"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "21" Then ZONA2 = "213.39" : ZONA1 = "141.70"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "22" Then ZONA2 = "260.34" : ZONA1 = "172.87"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "23" Then ZONA2 = "312.41" : ZONA1 = "207.44"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "24" Then ZONA2 = "374.89" : ZONA1 = "248.93"
        If Microsoft.VisualBasic.Right(FECHA, 2) = "25" Then ZONA2 = "419.88" : ZONA1 = "278.80"
        UMA = Val(AÑO) / 100
        AÑO = Str(UMA)
        ' Chr(13) breaks the prompt into lines. Right(FECHA, 4) supplies the four-character year
        ' text for both the message and the title.
        ENTRADA = InputBox("Teclear con dos enteros y dos decimales." + Chr(13) + "Teclear el Salario que corresponda a su Zona año " + Microsoft.VisualBasic.Right(FECHA, 4) + Chr(13) + "Minimo Frontera " + ZONA2 + " Resto del Pais " + ZONA1, "Salario Minimo de la zona año " + Microsoft.VisualBasic.Right(FECHA, 4), AÑO)
        If ENTRADA = "" Then GoTo Alarma
        Text7.Text = ENTRADA
        If Val(Text7.Text) <= 1 Then GoTo Alarma
        ' An entry equal to either listed figure for its year jumps straight to Guardar. An entry
        ' that matches neither also reaches Guardar, because the blank check below only catches
        ' what was already excluded.
        If Microsoft.VisualBasic.Right(FECHA, 2) = "18" And (Val(ENTRADA) = 88.36 Or Val(ENTRADA) = 88.36) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "19" And (Val(ENTRADA) = 102.68 Or Val(ENTRADA) = 176.72) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "20" And (Val(ENTRADA) = 123.22 Or Val(ENTRADA) = 185.56) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "21" And (Val(ENTRADA) = 141.7 Or Val(ENTRADA) = 213.39) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "22" And (Val(ENTRADA) = 172.87 Or Val(ENTRADA) = 260.34) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "23" And (Val(ENTRADA) = 207.44 Or Val(ENTRADA) = 312.41) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "24" And (Val(ENTRADA) = 248.93 Or Val(ENTRADA) = 374.89) Then GoTo Guardar
        If Microsoft.VisualBasic.Right(FECHA, 2) = "25" And (Val(ENTRADA) = 278.8 Or Val(ENTRADA) = 419.88) Then GoTo Guardar
        If Trim(ENTRADA) = "" Then GoTo Alarma
Guardar:
        FileOpen(1, La400.Text + "MIN4" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Output)
        ' The value is stored times 100, in MIN4 under La400.Text and in the current directory.
        PrintLine(1, Text7.Text * 100)
        FileClose(1)
        FileOpen(1, CurDir() + "\MIN4" + Microsoft.VisualBasic.Right(FECHA, 2) + ".TXT", OpenMode.Output)
        PrintLine(1, Text7.Text * 100)
        FileClose(1)
Alarma:
        update1()
    End Sub
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Dim MENSAJE As Object
        Dim diagrama As String
        Dim fecha As String
        Dim FECHA2 As String
        Dim dia As String
        Dim MENSS As String
        Dim nombre As String
        Dim EMPRESA As String
        Dim ERRORFECHA As Double
        Dim FECHAPAGO As String
        Dim FECHAVAC As String
        Dim DEPTO2 As String
        Dim DEPTO1 As String
        Dim TIPO As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose(1)
        ' The record length only sets the file's record size. LOF counts bytes, so the division
        ' yields zero only for an empty MOVNOM file.
        FileOpen(1, La400.Text + "MOVNOM" + nombre + ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 250 = 0 Then FileClose(1) : GoTo s1
        FileClose(1)
        ' A non-empty MOVNOM file means a payroll is still in process, so the handler stops after
        ' the warning.
        MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
        FileClose()
        GoTo fff
s1:
CAMBIA:
        ' DateString is mm-dd-yyyy. Mid(4,2), Left 2 and Right 2 reorder it into ddmmyy, so
        ' 06-15-2024 becomes "150624" as the default.
        MENSS = Mid(DateString, 4, 2) + Microsoft.VisualBasic.Left(DateString, 2) + Microsoft.VisualBasic.Right(DateString, 2)
        fecha = InputBox("Teclear fecha de pago de Vacaciones(ddmmaa)= ", "Vacaciones", MENSS)
        If fecha = "" Then GoTo fff
        FECHA2 = fecha
        ' FECHAS reports through ERRORFECHA. A nonzero value shows an error and loops back to
        ' CAMBIA until a valid date or Cancel.
        FECHAS(FECHA2, ERRORFECHA)
        If ERRORFECHA = 0 Then GoTo A
        MsgBox("La fecha esta incorrecta")
        GoTo CAMBIA
A:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + nombre + ".TXT", OpenMode.Input)
        Input(1, FECHA2)
        FileClose(1)
        ' The year suffix is compared as text, so "26" and above end the handler silently.
        If Microsoft.VisualBasic.Right(fecha, 2) > "25" Then FileClose() : GoTo fff
        ' The entered year must match the suffix of the FEDIA date, or the handler stops.
        If Microsoft.VisualBasic.Right(fecha, 2) <> Microsoft.VisualBasic.Right(FECHA2, 2) Then MsgBox("El año no corresponde") : FileClose() : GoTo fff
        diagrama = New String(" ", 150)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, EMPRESA)
        FileClose(1)
        ' The department master is opened as file number 3. The argument-less FileClose after the
        ' DANOM write closes it along with number 1.
        FileOpen(3, La400.Text + "MSTDEP" + EMPRESA + ".TXT", OpenMode.Random, , , 150)
        FECHAPAGO = fecha
        FECHAVAC = fecha
        ' "00" in both department fields: duro61 keeps each employee's own department (ListBox2 here is the year list).
        DEPTO2 = "00"
        DEPTO1 = "00"
        TIPO = Microsoft.VisualBasic.Left(MENSAJE + "  ", 2)
        ' Text6 is right-aligned into an 8-character field, so "108.57" becomes "  108.57".
        dia = Microsoft.VisualBasic.Right("        " + Text6.Text, 8)
        FileOpen(1, La400.Text + "DANOM.TXT", OpenMode.Output)
        ' DANOM line layout: payment date (6), vacation date (6), two department codes (2 each),
        ' type (2), then the 8-character amount. For "150624" that is "150624150624" + "0000" +
        ' type + amount.
        PrintLine(1, FECHAPAGO + FECHAVAC + DEPTO2 + DEPTO1 + TIPO + dia)
        FileClose()
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD6.TXT", OpenMode.Output)
        ' RECORD1, RECORD2 and RECORD5 are zeroed and RECORD6 set to 1 before duro61 opens.
        PrintLine(1, 1)
        FileClose(1)
        duro61.ShowDialog()
        duro61.Close()
        clasif()
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, fecha)
        FileClose(1)
        FileOpen(1, La400.Text + "MOVNOM" + fecha + ".TXT", OpenMode.Random, , , 600)
        ' If duro61 and clasif leave MOVNOM empty, nothing further runs except the refresh.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo fff
        FileClose()
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        ' RECORD1 now holds "CAMBIOS" instead of a number, and DANOM is blanked before duro15
        ' opens.
        PrintLine(1, "CAMBIOS")
        FileClose()
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, La400.Text + "DANOM.TXT", OpenMode.Output)
        PrintLine(1, "")
        FileClose(1)
        FileClose()
        duro15.ShowDialog()
        duro15.Close()
        '   ''''''''''''''''''''AFECTAR EL MOVIMIENTO'''''''''''''''''''''''
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, fecha)
        FileClose(1)
        FileOpen(1, La400.Text + "MOVNOM" + fecha + ".TXT", OpenMode.Random, , , 600)
        ' MOVNOM is checked again after duro15. duro17 opens only if movements remain.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo fff
        FileClose()
        duro17.ShowDialog()
        duro17.Close()
fff:
        update1()
    End Sub
    Public Sub CON10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con10.Click
        duro66.ShowDialog()
        duro66.Close()
        ' Each of these buttons opens one modal form and closes it. Only con10 and con11 refresh
        ' afterwards.
        update1()
    End Sub
    Public Sub CON11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con11.Click
        duro67.ShowDialog()
        duro67.Close()
        update1()
    End Sub
    Public Sub con12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con12.Click
        duro68.ShowDialog()
        duro68.Close()
    End Sub
    Public Sub con13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con13.Click
        duro69.ShowDialog()
        duro69.Close()
    End Sub
    Public Sub con14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con14.Click
        duro70.ShowDialog()
        duro70.Close()
    End Sub
    Public Sub con15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con15.Click
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        ' RECORD1 is set to 1 here, unlike the 0 written before duro56, ahead of opening duro10.
        PrintLine(1, 1)
        FileClose(1)
        duro10.ShowDialog()
        duro10.Close()
    End Sub
End Class
