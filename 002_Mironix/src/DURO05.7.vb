' Handles buttons on the duro05 form that open other forms, passing state to them through small
' flag files in the current directory and in the folder prefix held in La400.Text. Most handlers
' first rewrite one or more RECORDn.TXT files, then read a month key from MCIA.TXT to build the
' name of a MOVNOM file of 600-byte records. Whether that file holds any record decides the
' branch: an empty file means no run is in progress, so either a message shows or a new run
' starts. Otherwise the follow-on dialogs open. Most handlers call update1 at the end, and
' Command33 also holds a per-month marker file while it works.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes 0 to RECORD6.TXT, then opens duro17 only when the current MOVNOM file has records;
    ''' update1 runs on both branches.
    ''' </summary>
    Private Sub Command27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command27.Click
        Dim Archivo As String
        Dim Mes As String

        ' Output mode truncates the file, so afterwards it holds only the value written here.
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Mes)
        FileClose(1)

        ' La400.Text is joined with no separator added. For example, if MCIA.TXT holds 03, the
        ' name is La400.Text followed by MOVNOM03.TXT.
        Archivo = La400.Text & "MOVNOM" & Mes & ".TXT"
        ' Random mode creates a missing file, so a month with no file yet gives length 0 and takes
        ' the empty branch.
        FileOpen(1, Archivo, OpenMode.Random, , , 600)
        ' LOF divided by 600 is the record count; 1200 bytes gives 2. Only a zero-length file
        ' counts as empty, since 300 bytes gives 0.5, not 0.
        If LOF(1) / 600 = 0 Then
            FileClose()
            MsgBox("NO EXISTE NOMINA EN PROCESO")
        Else
            FileClose()
            duro17.ShowDialog()
            duro17.Close()
        End If
        update1()
    End Sub
    ''' <summary>
    ''' Shows duro12 modally and refreshes the form when it closes.
    ''' </summary>
    Private Sub Command28_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command28.Click
        duro12.ShowDialog()
        duro12.Close()
        update1()
    End Sub
    ''' <summary>
    ''' Writes CAMBIOS to RECORD1 and 0 to RECORD2, RECORD5 and RECORD7, and blanks DANOM.TXT. When
    ''' a run exists, it then shows duro15 and duro17 in that order.
    ''' </summary>
    Private Sub Command29_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command29.Click
        Dim Archivo As String
        Dim Mes As String

        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "CAMBIOS")
        FileClose()

        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
        PrintLine(1, "")
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Mes)
        FileClose(1)

        Archivo = La400.Text & "MOVNOM" & Mes & ".TXT"
        FileOpen(1, Archivo, OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            MsgBox("NO EXISTE NOMINA EN PROCESO")
        Else
            FileClose()
            FileClose()

            duro15.ShowDialog()
            duro15.Close()

            ' RECORD6 is rewritten between the two dialogs, so duro17 always sees 0 there,
            ' whatever was in it before.
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            duro17.ShowDialog()
            duro17.Close()

        End If
        update1()
    End Sub
    ''' <summary>
    ''' Only shows duro41; no flag files are touched and update1 is not called.
    ''' </summary>
    Private Sub Command30_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command30.Click
        duro41.ShowDialog()
        duro41.Close()
    End Sub
    ''' <summary>
    ''' Same flow as Command27 but writes 1 to RECORD6, and update1 runs only when a run exists.
    ''' </summary>
    Private Sub Command31_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command31.Click
        Dim Archivo As String
        Dim Mes As String

        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Mes)
        FileClose(1)

        Archivo = La400.Text & "MOVNOM" & Mes & ".TXT"
        FileOpen(1, Archivo, OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            MsgBox("NO EXISTE NOMINA EN PROCESO")
        Else
            FileClose()
            duro17.ShowDialog()
            duro17.Close()
            update1()
        End If

    End Sub
    ''' <summary>
    ''' Starts a new run only when the MOVNOM file is empty. If it has records, a warning shows and
    ''' control jumps to saltob, skipping duro75, duro16 and duro15.
    ''' </summary>
    Private Sub Command32_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command32.Click
        Dim Archivo As String
        Dim Mes As String
        Dim Serv As Double
        ' Two characters, so Stat fills exactly one 2-byte record of RECORD10.TXT.
        Dim Stat As New String(" ", 2)
        Dim IntimssQ As Double
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        'INICIALIZA VARIABLES PARA MOVIMIENTOS
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Mes)
        FileClose(1)

        Archivo = La400.Text & "MOVNOM" & Mes & ".TXT"
        FileOpen(1, Archivo, OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            FileClose()
            MsgBox("Existe nomina en proceso.por Favor acumular")
            GoTo saltob
        End If

        FileOpen(1, La400.Text & "INTIMSS.TXT", OpenMode.Input)
        Input(1, IntimssQ)
        FileClose(1)

        ' When INTIMSS.TXT holds 0, RECORD10 is left unchanged and duro75 is skipped.
        If IntimssQ = 0 Then GoTo saltoa

        Stat = " 1"
        FileOpen(1, CurDir() & "\RECORD10.TXT", OpenMode.Random, , , 2)
        ' Passing True writes the string as fixed length, so record 1 receives just the two
        ' characters with no length prefix.
        FilePut(1, Stat, 1, True) ' Write data
        FileClose(1)

        duro75.ShowDialog()
        duro75.Close()
saltoa:
        duro16.ShowDialog()
        duro16.Close()

        ' Resets RECORD10 after duro16 closes, whether or not duro75 ran.
        Stat = " 0"
        FileOpen(1, CurDir() & "\RECORD10.TXT", OpenMode.Random, , , 2)
        FilePut(1, Stat, 1, True) ' Write data
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Input)
        Input(1, Serv)
        FileClose(1)

        ' Serv is read back from RECORD6 after duro16. A value of 2 only resets the file to 0; any
        ' other value goes on to check the MOVNOM file again.
        If Serv = 2 Then
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Mes)
            FileClose(1)

            Archivo = La400.Text & "MOVNOM" & Mes & ".TXT"
            FileOpen(1, Archivo, OpenMode.Random, , , 600)
            If LOF(1) / 600 = 0 Then
                FileClose()
                ' If the MOVNOM file is still empty here, the handler returns without the closing
                ' steps or update1.
                Exit Sub
            End If
            FileClose()

            'HABILITA EC16
            Stat = " 0"
            FileOpen(1, CurDir() & "\RECORD10.TXT", OpenMode.Random, , , 2)
            FilePut(1, Stat, 1, True) ' Write data
            FileClose(1)

            ' Same resets as Command29, applied before duro15 opens.
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, "CAMBIOS")
            FileClose()

            FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
            PrintLine(1, "")
            FileClose(1)
            FileClose()

            duro15.ShowDialog()
        End If
' Reached from the warning branch and after duro15, so duro15.Close runs on both paths. duro17
' then opens only if the MOVNOM file has records.
saltob:
        duro15.Close()
        Stat = " 0"
        FileOpen(1, CurDir() & "\RECORD10.TXT", OpenMode.Random, , , 2)
        FilePut(1, Stat, 1, True) ' Write data
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Mes)
        FileClose(1)

        Archivo = La400.Text & "MOVNOM" & Mes & ".TXT"
        FileOpen(1, Archivo, OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            FileClose()
            duro17.ShowDialog()
            duro17.Close()
            update1()
        End If
    End Sub
    ''' <summary>
    ''' The errorred files act as a probe: each of five passes writes, deletes and renames them. If
    ''' another process holds them, the resulting error is routed to the message at 11111.
    ''' </summary>
    Private Sub Command33_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command33.Click
        Dim Archivo As String
        Dim Mes As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Mes)
        FileClose(1)
        ' From here on, any runtime error jumps to 11111, shows the message and ends the handler.
        ' This includes errors after the loop, such as those during duro21.
        On Error GoTo 11111
        Dim Bloqueo As New String(" ", 5)
        Bloqueo = "Error"
        Dim contad As Double
        For contad = 1 To 5
            FileOpen(1, La400.Text & "errorred" & Mes & ".txt", OpenMode.Random, , , 5)
            FilePut(1, Bloqueo, 1, True) ' Write data
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & Mes & ".txt", OpenMode.Random, , , 5)
            FilePut(1, Bloqueo, 1, True) ' Write data
            FileClose(1)
            Kill(La400.Text & "errorred" & Mes & ".txt")
            Rename(La400.Text & "errorred1" & Mes & ".txt", La400.Text & "errorred" & Mes & ".txt")
        Next contad
        FileClose()
        ' Skips the message block after a clean probe.
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Repeats the Dir check with no delay until the duro05 marker for this month is gone, then
        ' creates it so other sessions wait here too.
        If Not Dir(La400.Text & "duro05" & Mes & ".txt") = "" Then GoTo 1
        FileOpen(1, La400.Text & "duro05" & Mes & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
460:
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        ' Serv rereads MCIA.TXT, so it matches Mes unless that file changed in between.
        Dim Serv As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Serv)
        FileClose(1)

        Archivo = La400.Text & "MOVNOM" & Serv & ".TXT"
        FileOpen(1, Archivo, OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            FileClose()
            ' With a run in progress, duro21 is skipped, but marker removal and update1 still run.
            MsgBox("Existe nomina en proceso.Favor de acumularla")
            GoTo sigueexist
        End If
700:
        duro21.ShowDialog()
        duro21.Close()

sigueexist:
20:
        FileClose()

        ' Removing the marker releases any other session waiting at label 1.
        If Not Dir(La400.Text & "duro05" & Mes & ".txt") = "" Then Kill(La400.Text & "duro05" & Mes & ".txt")
        update1()
11112:
    End Sub
End Class
