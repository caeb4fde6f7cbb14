Option Strict Off
Option Explicit On
''' <summary>
''' Respaldo de Archivos: copies the data folder's files into its folder pagtot (all of them) or pagemp (the
''' company's own: NAME&lt;cia&gt;.TXT and NOM&lt;yy&gt;&lt;cia&gt;.TXT).
''' </summary>
Partial Public Class duro56
    Inherits System.Windows.Forms.Form

    Private Sub duro56_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim PATH As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, PATH)
        FileClose(1)
        La400.Text = PATH
        ' SIZE.TXT holds the height factor first, then the width factor.
        Dim A, B As Double
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, A)
        Input(1, B)
        FileClose(1)
        Me.ClientSize = New System.Drawing.Size(CInt(Me.ClientSize.Width * B), CInt(Me.ClientSize.Height * A))
        Dim C1 As Double
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, C1)
        FileClose(1)
        BackColor = System.Drawing.ColorTranslator.FromOle(C1)
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        RESPALDO("pagtot", "")
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim EMPR As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, EMPR)
        FileClose(1)
        RESPALDO("pagemp", EMPR)
    End Sub

    ''' <summary>
    ''' Copies the files of the data folder (with EMPR, only the company's) into its subfolder CARPETA.
    ''' A name's company is the number before ".TXT" after letters (MSTNOM1 is company 1, MSTNOM11 company 11).
    ''' </summary>
    Private Sub RESPALDO(ByVal CARPETA As String, ByVal EMPR As String)
        Dim NOMBRE As String
        Dim TOTAL As Double
        If Dir(La400.Text & CARPETA, FileAttribute.Directory) = "" Then MkDir(La400.Text & CARPETA)
        NOMBRE = Dir(La400.Text & "*.*")
        Do While NOMBRE <> ""
            If EMPR = "" Or UCase(NOMBRE) Like "*[A-Z]" & EMPR & ".TXT" Or UCase(NOMBRE) Like "NOM##" & EMPR & ".TXT" Then
                FileCopy(La400.Text & NOMBRE, La400.Text & CARPETA & "\" & NOMBRE)
                TOTAL = TOTAL + 1
            End If
            NOMBRE = Dir()
        Loop
        Label1.Text = "Archivos respaldados en " & La400.Text & CARPETA & ": " & Str(TOTAL)
        MsgBox(Label1.Text)
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
End Class
