' Hands a selected employee's four-character field on to the rest of the program through small
' text files in the current directory, then starts a follow-on step. Each routine takes characters
' 40 to 43 of the selected List1 line and writes them to RECORD1.TXT. It also writes 0 to RECORD2,
' RECORD5 and RECORD6, so the next step sees a fresh selection with cleared values. With nothing
' selected, RECORD1 gets the marker "CAMBIOS" instead. The routines differ only in what runs
' afterwards (NOMINA, the duro23 dialog or saldofavor), and the last two then close this form.
Option Strict Off
Option Explicit On

Partial Friend Class duro61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs NOMINA only when an employee is selected; otherwise it writes the files, shows a
    ''' message and leaves the form open.
    ''' </summary>
    Private Sub RUTINA1()
        Dim value As String
        Dim nom As Integer

        With List1
            If .SelectedIndex > -1 Then
                nom = .SelectedIndex
                ' Mid is 1-based, so this takes characters 40 through 43; a line shorter than 43
                ' characters yields fewer, and one shorter than 40 yields an empty string.
                value = Mid(List1.Items(nom), 40, 4)
                'PRIMER PROCESO
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, value) : FileClose()
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'tercero
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'cuarto
                FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                ' FileClose with no argument closes every file opened through FileOpen, so no
                ' handle from this routine stays open while NOMINA runs.
                FileClose()

                NOMINA()

            Else
                ' The same four files are still written, with "CAMBIOS" in place of the code, so
                ' whatever reads RECORD1 can tell that no employee was chosen.
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, "CAMBIOS") : FileClose()
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'tercero
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'cuarto
                FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                MsgBox("No hay Empleado seleccionado.")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Does the same file hand-off, then shows duro23 modally; this form closes only after that
    ''' dialog returns.
    ''' </summary>
    Private Sub RUTINA2()

        Dim value As String
        Dim nom As Integer

        With List1
            If .SelectedIndex > -1 Then
                nom = .SelectedIndex
                value = Mid(List1.Items(nom), 40, 4)
                'PRIMER PROCESO
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, value) : FileClose()
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'tercero
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'cuarto
                FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                FileClose()
                My.Forms.duro23.ShowDialog()

            Else
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, "CAMBIOS") : FileClose()
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'tercero
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'cuarto
                FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                MsgBox("No hay Empleado seleccionado.")
            End If
        End With
        ' Reached from both branches, so the form closes even when nothing was selected.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Calls saldofavor in both branches, after either the selected code or "CAMBIOS" has been
    ''' written to RECORD1.
    ''' </summary>
    Private Sub RUTINA4()
        Dim value As String
        Dim nom As Integer

        With List1
            If .SelectedIndex > -1 Then
                nom = .SelectedIndex
                value = Mid(List1.Items(nom), 40, 4)
                'PRIMER PROCESO
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, value) : FileClose()
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'tercero
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'cuarto
                FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                FileClose()
                saldofavor()

            Else
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, "CAMBIOS") : FileClose()
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'tercero
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                'cuarto
                FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
                PrintLine(1, 0) : FileClose(1)
                FileClose()
                saldofavor()
            End If
        End With
        ' Closes the form only after saldofavor returns, whichever branch ran.
        Me.Close()
    End Sub
End Class
