Partial Class duro02
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes sure every settings file exists with usable content. Each file under La400.Text, and
    ''' RECORD10.TXT in the current directory, gets its defaults only when it is missing or empty.
    ''' Files that already hold data are kept, except COLOR.TXT, which is rewritten when all eight
    ''' of its values are below 16. Paths are built by plain concatenation, so La400.Text must end
    ''' with a path separator. Every step reuses file number 1, so each FileClose has to run before
    ''' the next FileOpen.
    ''' </summary>
    Private Sub RAMON()
' Holds the eight colour values read back from COLOR.TXT.
Dim dee, di, dat, THED, THED2, THED3, THED4, scrad As Double
Dim A1, A2, A3, A4, A5, A6 As String
    ' Each buffer starts as 65 spaces to match the record length. All six are overwritten before
    ' any write.
    A1 = Space(65): A2 = Space(65) : A3 = Space(65) : A4 = Space(65) : A5 = Space(65) : A6 = Space(65)

        ' Each legend line is one fixed record of 65 characters, so every default below is padded
        ' to exactly 65.
        FileOpen(1, La400.Text + "LEYENDA.TXT", OpenMode.Random, , , 65) 'PARA CARCULAR LA ALTURA DEL RECIBO
        If LOF(1) = 0 Then
            'COMO PAGO DE SUELDOS Y SALARIOS
            'CORRESPONDIENTES AL PERIODO QUE SE SENALA.
            'NO TENIENDO NINGUNA RECLAMACION POSTERIOR,POR LOS CONCEPTOS INDICADOS.
            'NOTA:QUEDA PROHIBIDA LA HIPOTECA DE ESTE RECIBO.
        Else
            ' A legend that already has content is kept. The jump goes to label 9, which only
            ' closes the file.
            GoTo 9
        End If
        FileClose(1)
        ' The empty file is deleted and reopened, so records 1 to 6 go into a fresh file.
        Kill(La400.Text + "LEYENDA.TXT")
        FileOpen(1, La400.Text + "LEYENDA.TXT", OpenMode.Random, , , 65)
        'COMO PAGO DE SUELDOS Y SALARIOS
        A1 = "Como pago de Sueldos y salarios, correspondientes al periodo que "
        A2 = "se señala.                                                       "
        A3 = "No teniendo ninguna reclamacion posterior, por los conceptos indi"
        A4 = "cados.                                                           "
        A5 = "                                                                 "
        A6 = "                                                                 "
        ' Passing True writes the string as fixed length with no length prefix, so each line fills
        ' its 65-character record. Record numbers 1 to 6 give the line order.
        FilePut(1, A1, 1, True)
        FilePut(1, A2, 2, True)
        FilePut(1, A3, 3, True)
        FilePut(1, A4, 4, True)
        FilePut(1, A5, 5, True)
        FilePut(1, A6, 6, True)
9:
        FileClose(1)


        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)  'PARA CARCULAR LA ALTURA DEL RECIBO
        If LOF(1) = 0 Then
            'COMO PAGO DE SUELDOS Y SALARIOS
            'CORRESPONDIENTES AL PERIODO QUE SE SENALA.
            'NO TENIENDO NINGUNA RECLAMACION POSTERIOR,POR LOS CONCEPTOS INDICADOS.
            'NOTA:QUEDA PROHIBIDA LA HIPOTECA DE ESTE RECIBO.
        Else
            ' As with LEYENDA.TXT, a file with content is kept and is only closed at label 91.
            GoTo 91
        End If
        FileClose(1)
        Kill(La400.Text + "LEYENDA1.TXT")
        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        'COMO PAGO DE SUELDOS Y SALARIOS
        A1 = "Como pago de Sueldos y salarios                                  "
        A2 = "correspondientes al periodo que                                  "
        A3 = "se señala.                                                       "
        A4 = "No teniendo ninguna reclamacion                                  "
        A5 = "posterior,  por  los  conceptos                                  "
        A6 = "indicados.                                                       "
        FilePut(1, A1, 1, True)
        FilePut(1, A2, 2, True)
        FilePut(1, A3, 3, True)
        FilePut(1, A4, 4, True)
        FilePut(1, A5, 5, True)
        FilePut(1, A6, 6, True)
91:
        FileClose(1)


        ' Opening in Random mode creates an empty file when none exists, so LOF = 0 stands for
        ' both a missing and an empty file. The record length of 5 only serves this size check;
        ' the defaults are written as text in Output mode.
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "COLOR.TXT")
            FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Output)
            ' Eight numbers on one comma-separated line. The read below expects them in this
            ' order.
            PrintLine(1, 8421440, 16777215, 0, 9408399, 16777215, 16777215, 0, 12632256)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        ' Reads the eight values in the order they were written. A file holding fewer than eight
        ' values makes Input raise an error.
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        Input(1, dee)
        Input(1, di)
        Input(1, dat)
        Input(1, THED)
        Input(1, THED2)
        Input(1, THED3)
        Input(1, THED4)
        Input(1, scrad)
        FileClose(1)

        ' The colours are rewritten only when every one of the eight values is below 16. A file
        ' with even one value of 16 or more is left as it is.
        If dee < 16 And di < 16 And dat < 16 And THED < 16 And THED2 < 16 And THED3 < 16 And THED4 < 16 And scrad < 16 Then
            FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Output)
            ' The first value here differs from the one written on creation above. Changing a
            ' default in one PrintLine does not change the other.
            PrintLine(1, 8404992, 16777215, 0, 9408399, 16777215, 16777215, 0, 12632256)
            FileClose(1)
        End If

        ' Unlike the other files, this path is built from CurDir(). It follows the current working
        ' directory, not the folder in La400.Text.
        FileOpen(1, CurDir() + "\RECORD10.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(CurDir() + "\RECORD10.TXT")
            FileOpen(1, CurDir() + "\RECORD10.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "INFO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "INFO.TXT")
            FileOpen(1, La400.Text + "INFO.TXT", OpenMode.Output)
            PrintLine(1, "S")
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INFO1.TXT", OpenMode.Random, , , 5) 'PARA GUARDAR EL SALTO DE LINEA DEL PIE DE RECIBO
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "INFO1.TXT")
            FileOpen(1, La400.Text + "INFO1.TXT", OpenMode.Output)
            PrintLine(1, "S")
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "DIURL.TXT")
            FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Output)
            PrintLine(1, "http://www.nominas.example")
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INTIMSS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "INTIMSS.TXT")
            FileOpen(1, La400.Text + "INTIMSS.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "VACA.TXT")
            FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Output)
            PrintLine(1, 2, 2)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "VACA3.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "VACA3.TXT")
            FileOpen(1, La400.Text + "VACA3.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "SINDIC.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "SINDIC.TXT")
            FileOpen(1, La400.Text + "SINDIC.TXT", OpenMode.Output)
            PrintLine(1, 0, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If


        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "HEXENT.TXT")
            FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "PREASI.TXT")
            FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "PREPUN.TXT")
            FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "RECIBO.TXT")
            FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "MON.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "MON.TXT")
            FileOpen(1, La400.Text + "MON.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "GRUPO.TXT")
            FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "INDEM.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "INDEM.TXT")
            FileOpen(1, La400.Text + "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "SUA.TXT", OpenMode.Random, , , 5)   'PARA EL SUA
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "SUA.TXT")
            FileOpen(1, La400.Text + "SUA.TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "VERSUA.TXT", OpenMode.Random, , , 5)   'PARA EL SUA EN UNA COLUMNA
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "VERSUA.TXT")
            FileOpen(1, La400.Text + "VERSUA.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "FALTAS.TXT")
            FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "FALTAS1.TXT")
            FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "PREAS.TXT", OpenMode.Random, , , 5)    'PRESTAMOS ASIMILADOS
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "PREAS.TXT")
            FileOpen(1, La400.Text + "PREAS.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        FileOpen(1, La400.Text + "PREPU.TXT", OpenMode.Random, , , 5)     'PRESTAMOS PUENTE
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "PREPU.TXT")
            FileOpen(1, La400.Text + "PREPU.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "AYUTR.TXT", OpenMode.Random, , , 5)     'PRESTAMOS AYUDA TRANS
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "AYUTR.TXT")
            FileOpen(1, La400.Text + "AYUTR.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Random, , , 5)    'LINEAS 1 AL 11
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LINEAS.TXT")
            FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Output)
            ' Twelve values on one line. Their positions carry the meaning, so keep the order.
            PrintLine(1, 55, 44, 50, 80, 55, 13, 16, 0, 13, 9.9, 0, 9.9)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "FONTS.TXT")
            FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Output)
            ' Ten values on one line. Keep both the order and the count.
            PrintLine(1, 8.4, 8.9, 8.9, 6.9, 9.9, 9.3, 9.3, 0, 9, 9.9)


            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LINEAS1.TXT")
            FileOpen(1, La400.Text + "LINEAS1.TXT", OpenMode.Output)
            PrintLine(1, 9.9, 9.9, 9.9, 9.9, 9.9, 1, 9.9, 9.9, 9.9, 1, 9.9, 9.9, 1, 9.9, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS2.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LINEAS2.TXT")
            FileOpen(1, La400.Text + "LINEAS2.TXT", OpenMode.Output)
            PrintLine(1, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS3.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LINEAS3.TXT")
            FileOpen(1, La400.Text + "LINEAS3.TXT", OpenMode.Output)
            PrintLine(1, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LINEAS4.TXT")
            FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Output)
            PrintLine(1, 5, 9.9, 11, 3)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS5.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LINEAS5.TXT")
            FileOpen(1, La400.Text + "LINEAS5.TXT", OpenMode.Output)
            'PARA AJUSTAR LINEAS 10 MAYO DEL 2013
            PrintLine(1, 9, 9, 9, 9, 9, 23, 9, 0, 0)
            FileClose(1)

        Else
            'Existe el archivo
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "LETRAS.TXT")
            FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Output)

            PrintLine(1, "Courier New")
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If

        '-------------------------------------------------------------------------------------

        FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "RAM1.TXT")
            FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Output)

            PrintLine(1, 0)
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        '----------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "FIRMA1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "FIRMA1.TXT")
            FileOpen(1, La400.Text + "FIRMA1.TXT", OpenMode.Output)

            ' A blank signature line of 120 spaces. A file with any content, even only spaces, is
            ' kept on later runs.
            PrintLine(1, Space(120))
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        '-----------------------------------------------------------------------------------------

        FileOpen(1, La400.Text + "FIRMA2.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "FIRMA2.TXT")
            FileOpen(1, La400.Text + "FIRMA2.TXT", OpenMode.Output)

            PrintLine(1, Space(120))
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        '--------------------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "FIRMA3.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            'NO EXISTE EL ARCHIVO, HAY QUE CREARLO
            FileClose(1)
            Kill(La400.Text + "FIRMA3.TXT")
            FileOpen(1, La400.Text + "FIRMA3.TXT", OpenMode.Output)

            PrintLine(1, Space(120))
            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
        '-------------------------------------------------------------------------------
        Dim SI As String = Space(22)    'AQUI EMPIEZAN LAS VARIABLES PARA IMPRIMIR EL NUMERO DE RFC Y CURP

        ' Opened with record length 5 only to test its size. When empty, it is recreated with a
        ' 22-character record.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 5)
        ' Exactly 22 characters, with a 1 at the second and sixteenth positions and spaces
        ' elsewhere. It is assigned before the check but used only when the file is empty.
        SI = " 1             1      " 'LA SEGUNDA SON 13 UNAS
        If LOF(1) = 0 Then

            FileClose(1)
            Kill(La400.Text + "SIZE.TXT")
            FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 22)
            ' Fixed-length write with no length prefix, so record 1 holds exactly these 22
            ' characters.
            FilePut(1, SI, 1, True)

            FileClose(1)
        Else
            'Existe el archivo
            FileClose(1)
        End If
    End Sub

End Class
