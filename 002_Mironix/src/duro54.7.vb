' Totals, for each master record, an amount from matching records of a second file and writes that
' total back into the master record. Both files hold 600-byte random-access records, and their
' names are built from a code read from MCIA.TXT and a value read from a FEDIA file. The two files
' are read together in one pass, so both must be ordered by their first four characters.
Partial Class duro54
    Inherits System.Windows.Forms.Form


    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure


    Private Sub aportaciones()
        Dim s0, s4, micadena As String
        Dim j, h As Double
        Dim x4, nombre2, NOMBRE1, cadcad As String, cont As Object
        Dim r1 As New String(" "c, 600), registro1 As New String(" "c, 600)
        ' SE ABRE FICHERO DE PERIODO
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, s0)
        FileClose(1)
        ' La400.Text is joined directly to the file name, so it must already end with a path
        ' separator.
        FileOpen(1, La400.Text & "FEDIA" & s0 & ".TXT", OpenMode.Input)
        Input(1, s4)
        FileClose(1)

        ' For example, if s4 ends in 07 and s0 is 3, the name is NOM073.TXT.
        nombre2 = "NOM" & Microsoft.VisualBasic.Right(s4, 2) & s0 & ".TXT"
        ' SE ABRE FICHERO DE CHEQUES
        FileOpen(3, La400.Text + nombre2, OpenMode.Random, , , 600)
        j = 1
        ' If the cheque file is empty, every open file is closed and no master record changes.
        If LOF(3) / 600 = 0 Then
            FileClose()
        Else
            x4 = "MSTNOM" & s0 & ".TXT"
            FileOpen(1, La400.Text + x4, OpenMode.Random, , , 600)
            cont = 1
            If LOF(1) / 600 = 0 Then
                FileClose()
            Else
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(1) / 600
                ProgressBar1.Visible = True
lblLoop:        If cont > LOF(1) / 600 Then
                    FileClose()
                Else
                    FileGet(1, r1, cont, True)
                    cadcad = Microsoft.VisualBasic.Mid(r1, 1, 4)
                    h = 0
                    ' j is not reset for each master record, so each cheque record is read only
                    ' once, and a cheque record whose key has no matching master record is skipped
                    ' without being counted.
                    Do While j <= LOF(3) / 600
                        FileGet(3, registro1, j, True)
                        If Microsoft.VisualBasic.Mid(registro1, 1, 4) > cadcad Then
                            Exit Do
                        End If
                        If Microsoft.VisualBasic.Mid(registro1, 1, 4) = cadcad Then
                            h = h + Val(Microsoft.VisualBasic.Mid(registro1, 353, 8))
                        End If
                        j = j + 1
                    Loop
                    NUMEROS(micadena, h, 8)
                    NOMBRE1 = micadena
                    ' The eight-character total overwrites columns 227 to 234 of the master
                    ' record.
                    Mid(r1, 227, 8) = NOMBRE1
                    FilePut(1, r1, CInt(cont), True)
                    ProgressBar1.Value = cont
                    cont = cont + 1
                    GoTo lblLoop
                End If
            End If
        End If
        ProgressBar1.Visible = False
    End Sub

End Class
