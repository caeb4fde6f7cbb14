' Maintains one company's data files in the folder held in La400.Text; the company code is read
' from MCIA.TXT in the current directory. Double-clicking a ListBox2 entry saves a selection
' record to FEDIA<company>.TXT. It then copies the matching two-digit table files (TAR, SEG, MIN,
' ISS, UMA) from the current directory into that folder. The menu action reads that FEDIA record
' back to choose the NOM file. It then rewrites NOM, MSTNOM and MSTDEP, dropping each record whose
' key equals that of the record last kept.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports ADODB
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Private Sub ListBox2_DoubleClick(sender As Object, e As EventArgs) Handles ListBox2.DoubleClick
        Dim rutaf, entidad, archivo As String
        Dim i As Double
        ' rutaf is captured once as the source folder for every copy below.
        rutaf = CurDir()
        Dim fso
        fso = CreateObject("Scripting.FileSystemObject")

        ' The first field of MCIA.TXT is the company code, which becomes part of the FEDIA file
        ' name.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, entidad)
        FileClose(1)
        With ListBox2
            i = .SelectedIndex
            ' SelectedIndex is -1 when nothing is selected, and then nothing is written or copied.
            If i > -1 Then
                Dim sss, traba As String, msg As String
                sss = Mid(ListBox2.Items(i), 1, 4)
                traba = New String(" ", 8)
                ' For an item starting "2024" the record is "01012024", and Right(traba, 2) yields
                ' "24", the suffix used in every copied file name.
                traba = "0101" & sss
                ' Record 1 of FEDIA<company>.TXT is overwritten, and the menu action later reads
                ' this value back to pick its NOM file.
                FileOpen(1, La400.Text & "FEDIA" & entidad & ".TXT", OpenMode.Random)
                FilePut(1, traba, 1, True) 'EL PRIMER REGISTRO
                FileClose(1)
                FileClose()
                ' Each table file is copied only when the current directory has it, and missing
                ' ones are skipped silently, so the target keeps whatever it held for them.
                If Dir(rutaf & "\TAR1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\TAR1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "TAR1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\TAR2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\TAR2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "TAR2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\TAR3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\TAR3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "TAR3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\SEG1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\SEG1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "SEG1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\SEG2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\SEG2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "SEG2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\SEG3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\SEG3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "SEG3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\SEG4" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\SEG4" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "SEG4" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\MIN1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\MIN1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "MIN1" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\MIN2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\MIN2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "MIN2" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\MIN3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\MIN3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "MIN3" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\ISS" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then
                    fso.copyfile(rutaf & "\ISS" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "ISS" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If
                If Dir(rutaf & "\UMA" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", FileAttribute.Normal) <> "" Then

                    fso.copyfile(rutaf & "\UMA" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT", La400.Text & "UMA" & Microsoft.VisualBasic.Right(traba, 2) & ".TXT")
                End If


                ' update1 runs only after a selection has been stored.
                update1()
            End If
        End With
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' The dialog is modal, so Close runs only after the user dismisses it.
        duro34.ShowDialog()
        duro34.Close()
    End Sub


    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The dialog is modal, so Close runs only after the user dismisses it.
        duro35.ShowDialog()
        duro35.Close()
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub ListBox2_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged

    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        Dim tira, dato, dato1, tira1, tira2, wbase, wbase1, wbase2 As String
        Dim cc, r1, bandera, op, a As String
        Dim dd, renglon1, w0, r0, cvesal, patron As String
        Dim ii As Double
        Dim ee As Double

        tira = New String(" ", 600)
        tira1 = New String(" ", 600)
        tira2 = New String(" ", 150)

        ' MsgBox returns the button pressed, and anything but OK jumps to the final update1 call
        ' without touching any file.
        op = MsgBox("Inicia Proceso de Eliminacion" & vbLf & "¡¡Se recomienda hacer un Respaldo¡¡", vbOKCancel + vbCritical + vbMsgBoxRight)
        If op = vbOK Then
        Else
            GoTo 18000
        End If

5:      FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, dato)
        FileClose(1)

        ' This handler stays active for the rest of the procedure, so any later runtime error also
        ' lands on the other-user message and exits.
        On Error GoTo errorr
        Dim errorred As String
        Dim uu As Double
        errorred = New String(" ", 5)
        errorred = "Error"
        ' Five rounds of write, write, delete and rename on the errorred files act as a probe: if
        ' another instance holds either file, one of these operations raises an error.
        For uu = 1 To 5
            FileOpen(1, La400.Text & "errorred" & dato & ".txt", OpenMode.Random, , , 5)
            FilePut(1, errorred, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & dato & ".txt", OpenMode.Random, , , 5)
            FilePut(1, errorred, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & dato & ".txt")
            Rename(La400.Text & "errorred1" & dato & ".txt", La400.Text & "errorred" & dato & ".txt")
        Next
        FileClose()
        GoTo 1
errorr:
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        Exit Sub
1:
        ' While duro053<company>.txt exists, this line jumps to itself, so the run waits until the
        ' other run deletes it; the marker is then created here and removed at the end.
        If Dir(La400.Text & "duro053" & dato & ".txt", FileAttribute.Normal) <> "" Then
            GoTo 1
        End If
        FileOpen(1, La400.Text & "duro053" & dato & ".txt", OpenMode.Output)

        PrintLine(1, 1)

        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & dato & ".TXT", OpenMode.Input)
        ' Reads the value stored by the ListBox2 double-click, whose last two characters pick the
        ' NOM file: "01012024" with company "7" gives NOM247.TXT.
        Input(1, dato1)
        FileClose(1)
1300:
        wbase = "NOM" & Microsoft.VisualBasic.Right(dato1, 2) & dato & ".TXT"
1460:
        FileOpen(3, La400.Text & wbase, OpenMode.Random, , , 600)
        Dim cvek, cvef, errorred1, patron1, cvetra, cvetra1, tra, indice As String
        Dim i, ct, u0 As Object
        Dim z As Integer
        i = 1
        ct = 1
        ' LOF / 600 is the record count (1800 bytes gives 3), and an empty file, including one
        ' Random mode has just created, skips to the MSTNOM pass.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 2300
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:   FileOpen(1, La400.Text & "END.TXT", OpenMode.Random, , , 600)
        Do

1500:       If i > LOF(3) / 600 Then
                ct = 1
                FileClose()
                Exit Do
            End If
1510:       FileGet(3, tira, i, True)
            cvek = Mid(tira, 6, 6)
            ' The six characters are reversed in two-character pairs, so "150324" becomes
            ' "240315"; the next field gets the same treatment.
            cvek = Microsoft.VisualBasic.Right(cvek, 2) & Mid(cvek, 3, 2) & Microsoft.VisualBasic.Left(cvek, 2)
            cvef = Mid(tira, 12, 6)
            cvef = Microsoft.VisualBasic.Right(cvef, 2) & Mid(cvef, 3, 2) & Microsoft.VisualBasic.Left(cvef, 2)
            tra = Mid(tira, 489, 2)
            indice = Mid(tira, 500, 1)
            ' The key joins the first four characters, both reordered fields, characters 489 to
            ' 490 and character 500.
            patron1 = (Mid(tira, 1, 4)) & cvek & cvef & tra & indice
            ' ee marks that a record has been kept, so the first record is always written; ee is
            ' never reset, so the first MSTNOM and MSTDEP records are compared with the last key
            ' of the previous pass.
            If ee = 0 Then
                ee = 1
            Else
                ' Only a record whose key equals the last kept one is dropped, so equal keys that
                ' are not adjacent all survive.
                If patron1 = patron Then GoTo 1692
            End If
1690:       FilePut(1, tira, ct, True)
            ct = ct + 1
            patron = patron1
            ProgressBar1.Value = i
1692:       i = i + 1
        Loop

1700:   ProgressBar1.Visible = False
        FileClose()
        ' The source is deleted first because Rename fails when the target name already exists.
        Kill(La400.Text & wbase)
        Rename(La400.Text & "END.TXT", La400.Text & wbase)

2300:
        ' The same pass runs for MSTNOM, keyed on the first four characters and written through
        ' END1.TXT.
        wbase = "MSTNOM" & dato & ".TXT"
2460:
        FileOpen(3, La400.Text & wbase, OpenMode.Random, , , 600)
        Dim cvek1, cvef1, patron2, renglon As String
        Dim i1, ct1, u1 As Object
        Dim z1 As Integer

        i1 = 1
        ct1 = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 3300
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
2470:   FileOpen(1, La400.Text & "END1.TXT", OpenMode.Random, , , 600)
        Do
2500:       If i1 > LOF(3) / 600 Then
                ct1 = 1
                FileClose()
                Exit Do
            End If
2510:       FileGet(3, tira1, i1, True)

            renglon = Mid(tira1, 1, 4)
            If ee = 0 Then
                ee = 1
            Else
                ' patron still holds the previous kept key here, so after the NOM pass it is
                ' compared against a four-character key.
                If renglon = patron Then GoTo 2692
            End If

2690:       FilePut(1, tira1, ct1, True)
            ct1 = ct1 + 1
            patron = renglon
            ProgressBar1.Value = i1
2692:       i1 = i1 + 1
        Loop
2700:   ProgressBar1.Visible = False
        FileClose()
        Kill(La400.Text & wbase)
        Rename(La400.Text & "END1.TXT", La400.Text & wbase)
        ''''MSTDEP''''''
3300:
        wbase2 = "MSTDEP" & dato & ".TXT"
3460:
        ' MSTDEP uses 150-byte records and END2.TXT, and tira2 is sized to match.
        FileOpen(3, La400.Text & wbase2, OpenMode.Random, , , 150)
        Dim cvdep1, cvdep2, patron31, renglon3 As String
        Dim i2, ct2, u2 As Object
        Dim z2 As Integer

        i2 = 1
        ct2 = 1
        If LOF(3) / 150 = 0 Then
            FileClose()
            GoTo 4000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 150
        ProgressBar1.Visible = True
3470:   FileOpen(1, La400.Text & "END2.TXT", OpenMode.Random, , , 150)
        Do
3500:       If i2 > LOF(3) / 150 Then
                ct2 = 1
                FileClose()
                Exit Do
            End If
3510:       FileGet(3, tira2, i2, True)

            ' Department records are 150 bytes; their key is the first 5 characters, "000" and the department.
            renglon3 = Mid(tira2, 1, 5)
            If ee = 0 Then
                ee = 1
            Else
                If renglon3 = patron Then GoTo 3692
            End If

3690:       FilePut(1, tira2, ct2, True)
            ct2 = ct2 + 1
            patron = renglon3
            ProgressBar1.Value = i2
3692:       i2 = i2 + 1
        Loop
3700:   ProgressBar1.Visible = False
        FileClose()
        Kill(La400.Text & wbase2)
        Rename(La400.Text & "END2.TXT", La400.Text & wbase2)
4000:
        MsgBox("Proceso Terminado")
        ' The marker is removed only on this completed path.
        If Dir(La400.Text & "duro053" & dato & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro053" & dato & ".txt")
        End If

18000:  Call update1()
11112:
    End Sub

End Class
