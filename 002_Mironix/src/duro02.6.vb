' Double-clicking a ListBox1 entry turns it into a working folder. When that folder holds a
' RECORD.TXT, the form writes the folder to PATH5.TXT and compares the number in MCIA.TXT with the
' one in RECORD.TXT. It then refreshes files that already exist in the folder with copies from the
' current directory. When the MCIA value is higher, RAMON runs first and MCIA.TXT is reset to "0".
' In every case duro02_LOAD1 then reloads the form; separately, SaveSizes snapshots each control's
' geometry and font size into m_ControlPositions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Public Class duro02
    Inherits System.Windows.Forms.Form

    Private Sub Listbox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim j As String
        Dim X As Double
        Dim X1 As String
        Dim BAN As Object
        Dim h_Renamed, h1 As String
        Dim x8 As String
        Dim dro As String
        h_Renamed = New String(Chr(32), 2)
        Dim fso_Renamed As Object
        ' The FileSystemObject is late-bound under Option Strict Off, and its copyfile overwrites
        ' an existing target by default.
        fso_Renamed = CreateObject("Scripting.FileSystemObject")


        X = ListBox1.SelectedIndex
        ' With no selection X1 stays Nothing, which concatenates as an empty string, so dro
        ' becomes Label34.Text followed by a backslash.
        If ListBox1.SelectedIndex > -1 Then
            X = ListBox1.SelectedIndex
            X1 = ListBox1.Items.Item(X)
        End If
1:      dro = Label34.Text & "\" & X1
        ' dro equals "\" only when both Label34 and the selected item are empty. The folder then
        ' falls back to La400.Text minus its last character, the trailing backslash it is stored
        ' with below; for example "C:\DATA\" gives "C:\DATA".
        If dro = "\" Then
            dro = VB.Left(La400.Text, Len(La400.Text) - 1)
        End If
        ' h1 holds the current directory captured before any work and serves as the source for
        ' MCIA.TXT, PATH5.TXT and every copied file.
        h1 = CurDir()
        ' Dir returns an empty string when the file is absent, so a folder without RECORD.TXT
        ' skips all work and goes straight to the reload.
        BAN = Dir(dro & "\" & "RECORD.TXT", vbNormal)
        If BAN = "" Then
            ' FileClose with no arguments closes every file opened through the VB file functions.
            FileClose()
        Else
            FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
            ' Input reads only the first comma- or line-delimited field of the file.
            Input(1, x8)
            'FIN TXT8 RECORD
            FileClose(1)
            'INICIO TXT17 MCIA
            FileOpen(1, h1 & "\" & "MCIA.TXT", OpenMode.Input)
            Input(1, j)
            'FIN TXT17 MCIA
            FileClose(1)
            ProgressBar1.Minimum = 0
            ' A maximum of 16 matches the highest value set below, by the ISS and UMA copies.
            ProgressBar1.Maximum = 16
            ProgressBar1.Visible = True
            FileOpen(1, h1 & "\" & "PATH5.TXT", OpenMode.Output)
            ' The chosen folder is stored as one line with a trailing backslash.
            PrintLine(1, dro & "\")
            FileClose(1)
            'DEFINE DIR
            La400.Text = dro & "\"
            ProgressBar1.Value = 1
            ' Val turns both texts into numbers and gives 0 for text without leading digits. For
            ' example, MCIA "5" against RECORD "3" gives 5 > 3, so RAMON runs and MCIA is reset,
            ' while "3" against "3" changes nothing.
            If Val(j) <= Val(x8) Then
                FileClose()
            Else
                'SALIR DE MCIA
                RAMON()
                ProgressBar1.Value = 2

                h_Renamed = "0" & vbCr
                FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Random, , , 2)
                ' With StringIsFixedLength True the string is written without a length descriptor,
                ' so "0" and the carriage return fill the 2-byte record 1 exactly, overwriting the
                ' start of MCIA.TXT.
                FilePut(1, h_Renamed, 1, True)
                FileClose()
                ProgressBar1.Value = 3
            End If


10:         On Error GoTo Fin
            ' Each Dir test looks in the target folder, so a file is refreshed only when a copy
            ' already exists there; files missing from the target are never added.
            If Dir(La400.Text & "ima.bmp") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "ima.bmp", La400.Text & "ima.bmp")
                ProgressBar1.Value = 4
            End If
            If Dir(La400.Text & "logo.bmp") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "logo.bmp", La400.Text & "logo.bmp")
                ProgressBar1.Value = 5
            End If
            If Dir(La400.Text & "LEEME.TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "LEEME.TXT", La400.Text & "LEEME.TXT")
                ProgressBar1.Value = 6
            End If
            ' DateString is mm-dd-yyyy, so its last two characters are the year's last two digits.
            ' The yearly tables are TAR1 plus those two digits plus ".TXT".
            If Dir(La400.Text & "TAR1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "TAR1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "TAR1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 7
            End If
            If Dir(La400.Text & "TAR2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "TAR2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "TAR2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 8
            End If
            If Dir(La400.Text & "TAR3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "TAR3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "TAR3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 8
            End If
            If Dir(La400.Text & "SEG1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "SEG1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "SEG1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 10
            End If
            If Dir(La400.Text & "SEG2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "SEG2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "SEG2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 11
            End If
            If Dir(La400.Text & "SEG3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "SEG3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "SEG3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 12
            End If
            If Dir(La400.Text & "SEG4" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "SEG4" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "SEG4" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 13
            End If
            If Dir(La400.Text & "MIN1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "MIN1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "MIN1" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 14
            End If
            If Dir(La400.Text & "MIN2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "MIN2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "MIN2" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 15
            End If
            If Dir(La400.Text & "MIN3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "MIN3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "MIN3" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 15
            End If
            If Dir(La400.Text & "ISS" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "ISS" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "ISS" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 16
            End If


            If Dir(La400.Text & "UMA" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT") <> "" Then
                fso_Renamed.copyfile(h1 & "\" & "UMA" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT", La400.Text & "UMA" & Microsoft.VisualBasic.Right(DateString, 2) & ".TXT")
                ProgressBar1.Value = 16
            End If
' Fin lies inside the Else branch, so both a failed copy and a normal finish continue to the
' duro02_LOAD1 call below.
Fin:
12:     End If
11:     duro02_LOAD1(Me, New System.EventArgs())
        ' The bar was shown only in the RECORD.TXT branch; hiding it here covers both paths.
        ProgressBar1.Visible = False

    End Sub


    ''' <summary>
    ''' Holds one snapshot per control: left, top, width and height as Single, plus the font size in
    ''' points.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    ''' <summary>
    ''' Filled by SaveSizes; index 0 stays unused.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType

    ' Stores each control's original position, size and font size.
    Private Sub SaveSizes()
        ' ReDim with Count gives Count+1 slots, 0 to Count. The loop starts i at 1, so three
        ' controls fill entries 1 to 3 and entry 0 keeps default values.
        ReDim m_ControlPositions(Me.Controls.Count)
        Dim i As Short = 1
        ' Indexes follow the Me.Controls enumeration order, so an entry matches its control only
        ' while that order is unchanged.
        For Each ctlTemp As Control In Me.Controls
            With m_ControlPositions(i)
                .Left_Renamed = ctlTemp.Left
                .Top_Renamed = ctlTemp.Top
                .Width_Renamed = ctlTemp.Width
                .Height_Renamed = ctlTemp.Height
                .FontSize = ctlTemp.Font.SizeInPoints
            End With
            i = i + 1
        Next ctlTemp
    End Sub


    ''' <summary>
    ''' Selection changes alone do nothing here; the work happens on double-click.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub
End Class
