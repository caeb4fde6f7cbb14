Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic

Partial Public Class duro01
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Original geometry and font size of one control. Entries are stored in the same order as
	''' Me.Controls is enumerated, so entry i belongs to the i-th control.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	
	''' <summary>
	''' ReDim with Me.Controls.Count gives indexes 0 to Count. Filling starts at 1, so slot 0 stays
	''' empty and each of the Count controls gets its own slot.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Baseline client width and height. ResizeControls divides by these values, so until SaveSizes
	''' has run they are zero and any scaling done in that time is meaningless.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single
	
	
	Private WithEvents oMail As clsCDOmail

	''' <summary>
	''' Win32 shell call that returns nonzero when the ANSI path string names an existing directory.
	''' </summary>
	Private Declare Function PathIsDirectory Lib "shlwapi.dll" Alias "PathIsDirectoryA" (ByVal pszPath As String) As Integer
	
	''' <summary>
	''' Records every control's bounds and font size, then the form's client size. ResizeControls
	''' reads them back by matching index, so controls added to or removed from Me.Controls after
	''' this call would no longer line up with their entries.
	''' </summary>
	Private Sub SaveSizes()
		'For convience, we'll save their default positions
		'in a user defined variable type.
		'Let's store all the original positions in the object.
		ReDim m_ControlPositions(Me.Controls.Count)
		Dim ctlTemp As Windows.Forms.Control
		Dim i As Short
		i = 1
		For	Each ctlTemp In Me.Controls
			' A control whose properties can't be read won't stop the loop. Its entry keeps zeros,
			' and i still advances, so later controls keep their matching slots.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				.Left_Renamed = CSng(ctlTemp.Left)
				.Top_Renamed = CSng(ctlTemp.Top)
				.Width_Renamed = CSng(ctlTemp.Width)
				.Height_Renamed = CSng(ctlTemp.Height)
				.FontSize = CSng(ctlTemp.Font.SizeInPoints)
				On Error GoTo 0
			End With
			i = i + 1
		Next ctlTemp
		
		'I also want to save the default size of the form. So, I'm using the
		'two member variables I set up as part of my class. (You could just use
		'the Form's properties.)
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	
	''' <summary>
	''' Scales every control against its saved original. For example, a baseline client width of 400
	''' resized to 600 gives wPercent 1.5, and a control at Left 20 with Width 100 moves to 30 with
	''' Width 150.
	''' </summary>
	Private Sub ResizeControls()
		' A minimized form reports a near-zero client area, which would collapse every control.
		' The sizes are simply left alone until the window is restored.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		
		'The variables we'll need
		Dim ctlTemp As Windows.Forms.Control
		Dim i As Short
		Dim wPercent As Single
		Dim hPercent As Single
		
		'Calc how much things grew by
		wPercent = Me.ClientRectangle.Width / m_FormWid
		hPercent = Me.ClientRectangle.Height / m_FormHgt
		
		'For each control on the form
		i = 1
		For	Each ctlTemp In Me.Controls
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				ctlTemp.Left = CInt(wPercent * .Left_Renamed)
				ctlTemp.Top = CInt(hPercent * .Top_Renamed)
				ctlTemp.Width = CInt(wPercent * .Width_Renamed)
                ' A ComboBox's height follows its font and item height, so only its position and
                ' width are set. It picks up its new height from the scaled font below.
                If Not TypeOf ctlTemp Is ComboBox Then
                    ctlTemp.Height = CInt(hPercent * .Height_Renamed)
                End If
                ' The font scales with the height ratio only. For example, an 8.25-point font at
                ' hPercent 2 is rebuilt at 16.5. A failure here, such as a zero saved size, is
                ' swallowed by Resume Next.
                ctlTemp.Font = New Font(ctlTemp.Font.Name, hPercent * .FontSize, _
                    ctlTemp.Font.Style, ctlTemp.Font.Unit)
                On Error GoTo 0
			End With
			i = i + 1
		Next ctlTemp
	End Sub

    ''' <summary>
    ''' Also fires while duro01_load changes ClientSize, which is how the SIZE.TXT factors end up
    ''' scaling the controls as well as the form.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    ''' <summary>
    ''' Reads the company suffix from MCIA.TXT, then checks that no other station is using that
    ''' company's files in the La400 folder. It then waits for the duro011 marker file to clear,
    ''' creates that marker, runs password and deletes the marker again.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        Dim cual As String
        ' Opening in Random mode creates the file if it is missing, so LOF 0 means new or empty.
        ' In that case it is deleted and rewritten as a text line "0". Most files in this form use
        ' this create-or-keep pattern.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\MCIA.TXT")
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Output)
            PrintLine(1, "0")
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' Dir returns an empty string when the file is absent. cual then falls back to 0, which
        ' becomes "0" inside the file names under Option Strict Off.
        If Dir(CurDir() + "\MCIA.TXT") <> "" Then
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
            Input(1, cual)
            FileClose(1)
        Else
            cual = 0
        End If
        ' From here on, any file error jumps to 11111 and reports that another user has the
        ' company open.
        On Error GoTo 11111
        Dim letra1 As String = New String(" ", 5)
        Dim A As Double

        letra1 = "Error"
        ' Five rounds of writing, copying, deleting and renaming the errorred files. If another
        ' process has either file open, the Kill or Rename raises an error and control lands in
        ' 11111, so finishing the loop means nothing held them during the test.
        For A = 1 To 5
            FileOpen(1, La400.Text & "errorred" & cual & ".txt", OpenMode.Random, , , 5)
            FilePut(1, letra1, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & cual & ".txt", OpenMode.Random, , , 5)
            FilePut(1, letra1, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & cual & ".txt")
            Rename(La400.Text & "errorred1" & cual & ".txt", La400.Text & "errorred" & cual & ".txt")
        Next
        ' FileClose with no argument closes every open file number.
        FileClose()
        GoTo 3
11111:
        FileClose()
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
3:
        ' Loops straight back, with no pause, for as long as the duro011 marker for this company
        ' exists. Command38 deletes duro????.txt in La400, which matches this marker when cual is
        ' one character.
        If Dir(La400.Text & "duro011" & cual & ".txt") <> "" Then GoTo 3
        On Error GoTo 11113
        ' The marker holds 1. Only its existence matters; other stations test for it at label 3.
        FileOpen(1, La400.Text & "duro011" & cual & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' password can hide and close this form. It also removes the marker on each of its exits,
        ' so the Dir check here keeps the Kill from failing on a missing file.
        password()
        If Dir(La400.Text & "duro011" & cual & ".txt") <> "" Then Kill(La400.Text & "duro011" & cual & ".txt")
        GoTo 11112
11113:
        ' If creating the marker fails, any partial marker is removed and the user gets the in-use
        ' message through 11111.
        FileClose()
        If Dir(La400.Text & "duro011" & cual & ".txt") <> "" Then Kill(La400.Text & "duro011" & cual & ".txt")
        GoTo 11111
11112:

    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Other handlers call this directly whenever the form must exit.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes a default into each configuration file under La400 that is missing or empty, and
    ''' leaves non-empty files untouched. COLOR.TXT and LINEAS.TXT are the two exceptions: they are
    ''' also read back and adjusted.
    ''' </summary>
    Private Sub RAMON()
        Dim LET11, LET22, LET33, LET44, LET66, LET77 As String
        Dim v8, v7, v6, v5, v4, v3, v2, v1, v0, w1, w2, w3 As Double
        LET11 = New String(" ", 65)
        LET22 = New String(" ", 65)
        LET33 = New String(" ", 65)
        LET44 = New String(" ", 65)
        LET66 = New String(" ", 65)
        LET77 = New String(" ", 65)
        ' LEYENDA.TXT is a random-access file of six 65-byte records. Each literal below is padded
        ' to exactly 65 characters so that each record holds one line of the legend.
        FileOpen(1, La400.Text & "LEYENDA.TXT", OpenMode.Random, , , 65)
        ' The If branch is empty on purpose. A non-empty file jumps to label 1 while still open,
        ' and the FileClose at label 1 closes it on both paths.
        If LOF(1) = 0 Then
        Else
            GoTo 1
        End If
        FileClose(1)
        Kill(La400.Text + "LEYENDA.TXT")
        FileOpen(1, La400.Text + "LEYENDA.TXT", OpenMode.Random, , , 65)
        LET11 = "Como pago de Sueldos y salarios, correspondientes al periodo que "
        LET22 = "se señala.                                                       "
        LET33 = "No teniendo ninguna reclamacion posterior, por los conceptos indi"
        LET44 = "cados.                                                           "
        LET66 = "                                                                 "
        LET77 = "                                                                 "
        ' The record number picks the slot. True marks the string as fixed length, so no length
        ' prefix is written and each record is exactly the 65 characters.
        FilePut(1, LET11, 1, True)
        FilePut(1, LET22, 2, True)
        FilePut(1, LET33, 3, True)
        FilePut(1, LET44, 4, True)
        FilePut(1, LET66, 5, True)
        FilePut(1, LET77, 6, True)
1:
        FileClose(1)
        ' LEYENDA1 holds the same legend split into shorter lines. The text sits in the left part
        ' of each record and the rest is spaces.
        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        If LOF(1) = 0 Then
        Else
            GoTo 2
        End If
        FileClose(1)
        Kill(La400.Text + "LEYENDA1.TXT")
        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        LET11 = "Como pago de Sueldos y salarios                                  "
        LET22 = "correspondientes al periodo que                                  "
        LET33 = "se señala.                                                       "
        LET44 = "No teniendo ninguna reclamacion                                  "
        LET66 = "posterior,  por  los  conceptos                                  "
        LET77 = "indicados.                                                       "
        FilePut(1, LET11, 1, True)
        FilePut(1, LET22, 2, True)
        FilePut(1, LET33, 3, True)
        FilePut(1, LET44, 4, True)
        FilePut(1, LET66, 5, True)
        FilePut(1, LET77, 6, True)
2:
        FileClose(1)
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "COLOR.TXT")
            FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Output)
            ' Default line of eight numbers, later read back in order into v8 through v1.
            PrintLine(1, 8404992, 16777215, 0, 9408399, 16777215, 16777215, 0, 12632256)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        Input(1, v8)
        Input(1, v7)
        Input(1, v6)
        Input(1, v5)
        Input(1, v4)
        Input(1, v3)
        Input(1, v2)
        Input(1, v1)
        FileClose(1)
        ' If every one of the eight values is below 16, the file is replaced with the defaults. A
        ' single value of 16 or more keeps the whole file as it is.
        If v8 < 16 And v7 < 16 And v6 < 16 And v5 < 16 And v4 < 16 And v3 < 16 And v2 < 16 And v1 < 16 Then
            FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Output)
            PrintLine(1, 8404992, 16777215, 0, 9408399, 16777215, 16777215, 0, 12632256)
            FileClose(1)
        End If
        ' RECORD10 and RECORD13 live in the current directory, while the other files are created
        ' under La400.
        FileOpen(1, CurDir() + "\RECORD10.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\RECORD10.TXT")
            FileOpen(1, CurDir() + "\RECORD10.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\RECORD13.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\RECORD13.TXT")
            FileOpen(1, CurDir() + "\RECORD13.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INFO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "INFO.TXT")
            FileOpen(1, La400.Text + "INFO.TXT", OpenMode.Output)
            PrintLine(1, "S")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INFO1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "INFO1.TXT")
            FileOpen(1, La400.Text + "INFO1.TXT", OpenMode.Output)
            PrintLine(1, "S")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "ISRMIN.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "ISRMIN.TXT")
            FileOpen(1, La400.Text + "ISRMIN.TXT", OpenMode.Output)
            PrintLine(1, "N")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "CAJAHO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "CAJAHO.TXT")
            FileOpen(1, La400.Text + "CAJAHO.TXT", OpenMode.Output)
            PrintLine(1, "N")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "DIURL.TXT")
            FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Output)
            PrintLine(1, "http://www.payroll-vendor.example")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INTIMSS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "INTIMSS.TXT")
            FileOpen(1, La400.Text + "INTIMSS.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "VACA.TXT")
            FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Output)
            ' VACA.TXT and SINDIC.TXT default to two values on one line. Most of the other files
            ' hold a single value.
            PrintLine(1, 2, 2)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "VACA3.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "VACA3.TXT")
            FileOpen(1, La400.Text + "VACA3.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "SINDIC.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "SINDIC.TXT")
            FileOpen(1, La400.Text + "SINDIC.TXT", OpenMode.Output)
            PrintLine(1, 0, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "HEXENT.TXT")
            FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "PREASI.TXT")
            FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "PREPUN.TXT")
            FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "RECIBO.TXT")
            FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "MON.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "MON.TXT")
            FileOpen(1, La400.Text + "MON.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "GRUPO.TXT")
            FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INDEM.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "INDEM.TXT")
            FileOpen(1, La400.Text + "INDEM.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "SUA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "SUA.TXT")
            FileOpen(1, La400.Text + "SUA.TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "VERSUA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "VERSUA.TXT")
            FileOpen(1, La400.Text + "VERSUA.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "FALTAS.TXT")
            FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "FALTAS1.TXT")
            FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "PREAS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "PREAS.TXT")
            FileOpen(1, La400.Text + "PREAS.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "PREPU.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "PREPU.TXT")
            FileOpen(1, La400.Text + "PREPU.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "AYUTR.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "AYUTR.TXT")
            FileOpen(1, La400.Text + "AYUTR.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "INCDESP.TXT")
            FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Output)
            PrintLine(1, "S")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LINEAS.TXT")
            FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Output)
            ' Twelve defaults, read back below into v8 through v0 and w1 through w3.
            PrintLine(1, 55, 44, 50, 80, 55, 13, 16, 0, 13, 9.9, 0, 9.9)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, v8)
        Input(1, v7)
        Input(1, v6)
        Input(1, v5)
        Input(1, v4)
        Input(1, v3)
        Input(1, v2)
        Input(1, v1)
        Input(1, v0)
        Input(1, w1)
        Input(1, w2)
        Input(1, w3)
        FileClose(1)
        ' Only the tenth value, w1, is checked. If it is 9.9 it becomes 0 and all twelve values
        ' are written back, so the other eleven keep whatever the file held.
        If w1 = 9.9 Then
            w1 = 0
            FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Output)
            PrintLine(1, v8, v7, v6, v5, v4, v3, v2, v1, v0, w1, w2, w3)
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "FONTS.TXT")
            FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Output)
            PrintLine(1, 8.4, 8.9, 8.9, 6.9, 9.9, 9.3, 9.3, 0, 9, 9.9)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LINEAS1.TXT")
            FileOpen(1, La400.Text + "LINEAS1.TXT", OpenMode.Output)
            PrintLine(1, 9.9, 9.9, 9.9, 9.9, 9.9, 1, 9.9, 9.9, 9.9, 1, 9.9, 9.9, 1, 9.9, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS2.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LINEAS2.TXT")
            FileOpen(1, La400.Text + "LINEAS2.TXT", OpenMode.Output)
            PrintLine(1, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS3.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LINEAS3.TXT")
            FileOpen(1, La400.Text + "LINEAS3.TXT", OpenMode.Output)
            PrintLine(1, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LINEAS4.TXT")
            FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Output)
            PrintLine(1, 5, 9.9, 11, 3)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LINEAS5.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LINEAS5.TXT")
            FileOpen(1, La400.Text + "LINEAS5.TXT", OpenMode.Output)
            PrintLine(1, 9, 9, 9, 9, 9, 23, 9, 0, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "LETRAS.TXT")
            FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Output)
            PrintLine(1, "Courier New")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "RAM1.TXT")
            FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FIRMA1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "FIRMA1.TXT")
            FileOpen(1, La400.Text + "FIRMA1.TXT", OpenMode.Output)
            ' The FIRMA files default to a single line of 120 spaces.
            PrintLine(1, Space(120))
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FIRMA2.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "FIRMA2.TXT")
            FileOpen(1, La400.Text + "FIRMA2.TXT", OpenMode.Output)
            PrintLine(1, Space(120))
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "FIRMA3.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "FIRMA3.TXT")
            FileOpen(1, La400.Text + "FIRMA3.TXT", OpenMode.Output)
            PrintLine(1, Space(120))
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' SIZE.TXT is written as one 22-byte record whose text holds two numbers, 1 and 1.
        ' duro01_load writes the same default and reads them as the height and width factors.
        Dim LET88 As String = New String(" ", 22)
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 5)
        LET88 = " 1             1      "
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "SIZE.TXT")
            FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 22)
            FilePut(1, LET88, 1, True)
            FileClose(1)
        Else
            FileClose(1)
        End If
    End Sub
    ''' <summary>
    ''' Checks the key typed in Text1 against one derived from Label1, which holds the drive serial
    ''' shown by duro01_LOAD1. A correct key or a fixed entry seeds the configuration, saves the key
    ''' in encoded form to CHECK.TXT, and opens either duro02 or duro05 depending on MCIA.TXT. A
    ''' wrong key offers a retry or closes the form.
    ''' </summary>
    Private Sub password()
        Dim B, D, copi, esp, c19, c18, cual As String
        Dim x As Double, hor As Object
        If Text1.Text = "" Then
            GoTo 11112
        End If
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cual)
        FileClose(1)
        Dim B1, B2, x1, x2, x3, B3, B7, B9, C1, C2, C3, E1 As String
        Dim z, y4, j, j1, j2, j3, j4 As Double
        z = 0
        j4 = 0
        j3 = 0
        j2 = 0
        B7 = Label1.Text
        ' Pads or cuts Label1 to exactly 9 characters. An empty label therefore becomes 9 spaces
        ' and still produces a key.
        B7 = VB.Left(B7 & Space(9), 9)
        For j = 1 To Len(B7)
            B1 = Mid(B7, j, 1)
            ' The added constants come to 150, so each character adds its code plus 150 minus its
            ' position. For example, "3" (code 51) at position 3 adds 198.
            x = Asc(B1) + 21 + 32 + 43 + 54 - j
            z = z + x
        Next j
        For j = 1 To Len(B7)
            B1 = Mid(B7, j, 1)
            ' This loop adds 770 minus the position to each code, but only three positions count.
            ' With 9 characters, Int(9/3)=3 feeds j4, Int(9/2)=4 feeds j3 and Int(9/4)=2 feeds j2.
            ' For example, "3" at position 3 gives j4 = 818.
            x = Asc(B1) + 65 + 76 + 87 + 98 - j + 444
            If Int(j) = Int(Len(B7) / 3) Then
                j4 = j4 + x
            End If
            If Int(j) = Int(Len(B7) / 2) Then
                j3 = j3 + x
            End If
            If Int(j) = Int(Len(B7) / 4) Then
                j2 = j2 + x
            End If
        Next j
        ' Str puts a leading space before each number, and Val ignores embedded blanks. So " 818
        ' 8xx 8xx" reads back as the single number 8188xx8xx.
        B3 = Str(j4) & Str(j3) & Str(j2)
        y4 = Val(B3)
        j1 = y4 - z
        B9 = Str(j1)
        ' Strips the sign space that Str puts before a non-negative number, leaving only digits.
        B9 = VB.Right(B9, Len(B9) - 1)
        x1 = VB.Left(B9, 1)
        x2 = Mid(B9, 4, 1)
        x3 = VB.Right(B9, 1)
        ' The first, fourth and last digits are each replaced by a letter starting at code 73. For
        ' example, a first digit 8 gives Chr(81), which is "Q".
        C1 = Chr(65 + Val(x1) + 8)
        C2 = Chr(65 + Val(x1) + Val(x2) + 8)
        C3 = Chr(65 + Val(x2) + Val(x3) + 8)
        Mid(B9, 1, 1) = C1
        Mid(B9, 4, 1) = C2
        Mid(B9, Len(B9), 1) = C3
        D = VB.Left(Text1.Text, 9)
        ' Fixed entries are tested before the computed key. A match skips the comparison with B9.
        If VB.Left(D, 9) = "<MASTER_KEY>" Then GoTo 1707
        ' This value takes the counted-use path at 17072 instead of the full setup.
        If VB.Left(D, 9) = "571026000" Then GoTo 17072
        If D = B9 Then GoTo 1707
        ' Style 1 is OK/Cancel. OK returns 1 and clears Text1 for another try, while Cancel
        ' returns 2 and closes the form.
        B = MsgBox("Desea intentar de nuevo ", 1, "LLAVE DE ACCESO INCORRECTA.HABLAR AL 555-01-00") 'caso en el que se ha fallado 1 vez
        If B = 1 Then
            FileClose()
            Text1.Focus()
            Text1.Text = ""
            GoTo 13
        Else
            If B = 2 Then
                FileClose()
                Command2_Click(Command2, New System.EventArgs())
                GoTo 11112
            Else
                GoTo 13
            End If
        End If
1707:
        ' Reached on a computed or fixed match. Only the counted-use value is sent to 17072;
        ' everything else goes straight to setup at label 1.
        If VB.Left(D, 9) = "571026000" Then GoTo 17072
        GoTo 1
17072:
        ' SUBS10.TXT counts how many times the counted-use entry has been used. It starts at 0
        ' when missing or empty.
        FileOpen(1, La400.Text + "SUBS10.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "SUBS10.TXT")
            FileOpen(1, La400.Text + "SUBS10.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        If VB.Left(D, 9) = "571026000" Then
            FileOpen(1, La400.Text + "SUBS10.TXT", OpenMode.Input)
            Input(1, hor)
            FileClose(1)
        End If
        ' hor is an Object holding the text read from the file. Under Option Strict Off, + 1
        ' converts it to a number, so "5" becomes 6.
        hor = hor + 1
        ' The 31st use ends the run. CHECK.TXT is overwritten with zeros so no saved key is
        ' offered next time, SUBS10 is deleted, and the form exits through 13.
        If hor > 30 Then
            MsgBox("SE AGOTO EL TIEMPO DE DEMOSTRACION")
            FileClose()
            FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Output)
            PrintLine(1, "000000000000000000000")
            FileClose(1)
            Kill(La400.Text + "SUBS10.TXT")
            GoTo 13
        End If
        c19 = Str(hor)
        ' For example, hor 6 shows " 24" remaining. Str's leading space supplies the gap after the
        ' message text.
        c18 = Str(30 - hor)
        MsgBox("LE QUEDAN " + c18 + " ACCESOS")
        FileOpen(1, La400.Text + "SUBS10.TXT", OpenMode.Output)
        PrintLine(1, c19)
        FileClose(1)
1:
        FileClose()
        ' Every accepted path arrives here. The configuration defaults are written before the next
        ' form opens.
        RAMON()
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\MCIA.TXT")
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Output)
            PrintLine(1, "0")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, copi)
        FileClose(1)
        ' Builds the 21-character record kept in CHECK.TXT: the first nine characters of Text1 as
        ' two-digit codes, followed by its last three characters. "A" (65) becomes "65". Right
        ' keeps only two digits, so a code of 100 or more loses its first digit.
        esp = New String(" ", 21)
        B1 = Str(Asc(Mid(Text1.Text, 1, 1)))
        B1 = VB.Right("00" & VB.Right(B1, Len(B1) - 1), 2)
        B2 = Str(Asc(Mid(Text1.Text, 2, 1)))
        B2 = VB.Right("00" & VB.Right(B2, Len(B2) - 1), 2)
        B3 = Str(Asc(Mid(Text1.Text, 3, 1)))
        B3 = VB.Right("00" & VB.Right(B3, Len(B3) - 1), 2)
        B7 = Str(Asc(Mid(Text1.Text, 4, 1)))
        B7 = VB.Right("00" & VB.Right(B7, Len(B7) - 1), 2)
        B9 = Str(Asc(Mid(Text1.Text, 5, 1)))
        B9 = VB.Right("00" & VB.Right(B9, Len(B9) - 1), 2)
        C1 = Str(Asc(Mid(Text1.Text, 6, 1)))
        C1 = VB.Right("00" & VB.Right(C1, Len(C1) - 1), 2)
        C2 = Str(Asc(Mid(Text1.Text, 7, 1)))
        C2 = VB.Right("00" & VB.Right(C2, Len(C2) - 1), 2)
        C3 = Str(Asc(Mid(Text1.Text, 8, 1)))
        C3 = VB.Right("00" & VB.Right(C3, Len(C3) - 1), 2)
        E1 = Str(Asc(Mid(Text1.Text, 9, 1)))
        E1 = VB.Right("00" & VB.Right(E1, Len(E1) - 1), 2)
        esp = B1 & B2 & B3 & B7 & B9 & C1 & C2 & C3 & E1 & VB.Right(Text1.Text, 3)
        ' duro01_LOAD1 reads this record back and turns each pair into a character again to
        ' prefill Text1.
        FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Random, , , 21)
        FilePut(1, esp, 1, True)
        FileClose(1)

        ' An MCIA.TXT value of zero or less opens duro02, and a positive value opens duro05.
        If Val(copi) <= 0 Then
        Else
            GoTo 11
        End If
        If Dir$(La400.Text + "duro011" + cual + ".txt") <> "" Then Kill(La400.Text + "duro011" + cual + ".txt")
        FileClose()
        ' The form is hidden while the modal dialog runs and closed once that dialog returns.
        Me.Visible = False
        duro02.ShowDialog()
        Me.Close()
        GoTo 13
11:
        If Dir$(La400.Text + "duro011" + cual + ".txt") <> "" Then Kill(La400.Text + "duro011" + cual + ".txt")
        FileClose()
        Me.Visible = False
        duro05.ShowDialog()
        Me.Close()
13:
        If Dir$(La400.Text + "duro011" + cual + ".txt") <> "" Then Kill(La400.Text + "duro011" + cual + ".txt")
        FileClose()
11112:
        ' Every exit passes through here. The marker is deleted again, and the Dir check stops
        ' Kill from failing when it is already gone.
        If Dir$(La400.Text + "duro011" + cual + ".txt") <> "" Then Kill(La400.Text + "duro011" + cual + ".txt")
    End Sub

    ''' <summary>
    ''' Loads the data folder path from PATH5.TXT into La400 and scales the form by the two factors
    ''' in SIZE.TXT. It then centres the form on the primary screen. Missing or unreachable paths
    ''' are handled at 6000.
    ''' </summary>
    Private Sub duro01_load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Letra22, err1 As String
        Dim xi7, xi8 As Double
        Dim xx7, xx8 As Double
        Dim resp, resp1 As String
        Me.AutoSize = True
        ' The baseline is taken before any scaling. The ClientSize change below then raises
        ' Resize, which scales the controls by the same ratio as the form.
        SaveSizes()
        Letra22 = New String(" ", 22)
        resp1 = New String(" ", 2)
        On Error GoTo 6000
6:
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\PATH5.TXT")
            FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Output)
            PrintLine(1, CurDir() + "\")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, err1)
        FileClose()
        La400.Text = err1
        ' A blank path is replaced by the current directory. The file is then read again so La400
        ' holds the stored value.
        If Trim(err1) = "" Then
            FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Output)
            PrintLine(1, CurDir() + "\")
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, err1)
        FileClose()
        La400.Text = err1
        ' File names are appended straight onto La400, so the stored path must end with a
        ' separator. The default is written with a trailing backslash.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 5)
        Letra22 = " 1             1      "
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "SIZE.TXT")
            FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 22)
            FilePut(1, Letra22, 1, True)
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' Input splits on blanks and commas, so the default record gives xx7 = 1 and xx8 = 1.
        ' Values such as 1.2 and 1.5 would scale the height by 1.2 and the width by 1.5.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Input(1, xx7)
        Input(1, xx8)
        FileClose(1)
        ' DESTAJO.TXT is reset to 0 on every load.
        FileOpen(1, La400.Text + "DESTAJO.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Dim A56 As Double
        ' The outer height and width are multiplied by the factors and then applied as the client
        ' size.
        A56 = Me.Height * xx7
        Me.ClientSize = New System.Drawing.Size(Me.Width * xx8, A56)
        ' Centering works by placing the form half its size back from the screen's midpoint on
        ' each axis.
        xi7 = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
        xi8 = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
        Me.Location = New Point(xi8, xi7)
        Me.AutoSize = False
        GoTo 7000
6000:
        ' Error 75 (path/file access), 76 (path not found) and 5 usually mean the stored data path
        ' can't be reached. OK switches to local mode: PATH5 becomes the current directory, MCIA
        ' gets "0" with a carriage return, and loading retries at 6.
        If Err.Number = 75 Or Err.Number = 76 Or Err.Number = 5 Then
            resp = MsgBox("DESEA ENTRAR DE MANERA LOCAL ? " + Chr(13) + Chr(13) + "DEBE DAR CANCELAR Y REVISAR LO SIGUIENTE" + Chr(13) + Chr(13) + "1.- DEBE REVISAR LA RED QUE ESTE FUNCIONANDO" + Chr(13) + "2.- EL EQUIPO DONDE ESTA LA BASE DE DATOS DEBE ESTAR PRENDIDO" + Chr(13) + "3.- VOLVER A ENTRAR" + Chr(13) + Chr(13) + "O EN SU CASO DAR ACEPTAR PARA TRABAJAR LOCALMENTE" + Chr(13) + "LUEGO ENTRAR A EMPRESAS Y BUSCAR LA BASE DE DATOS", 1, "LA RUTA " + La400.Text + " NO ESTA DISPONIBLE O NO EXISTE.")
            If resp = 1 Then
                FileClose()
                FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Output)
                PrintLine(1, CurDir() + "\")
                FileClose()
                resp1 = "0" + Chr(13)
                FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Random, , , 2)
                FilePut(1, resp1, 1, True)
                FileClose()
                GoTo 6
            Else
                If resp = 2 Then
                    FileClose()
                    Command2_Click(Command2, New System.EventArgs)
                    GoTo 7000
                End If
            End If
        End If
        ' Any other error is shown with its number and text, and then the form closes.
        MsgBox("Error " + Str(Err.Number) + " " + Err.Description)
        Command2_Click(Command2, New System.EventArgs)
7000:
    End Sub
    ''' <summary>
    ''' A second Load handler. It reads PATH5.TXT itself, so it doesn't depend on duro01_load having
    ''' set La400. It checks for another running copy, prefills Text1 from CHECK.TXT and shows the
    ''' drive serial in Label1.
    ''' </summary>
    Private Sub duro01_LOAD1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim JET1, err1, CC, err2 As String
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\PATH5.TXT")
            FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Output)
            PrintLine(1, CurDir() + "\")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, JET1)
        FileClose()
        La400.Text = JET1
        Label7.Text = "!!ANALIZANDO PROCESOS ESPERE........" + Chr(34)
        If PrevInstance() Then
            MsgBox("El programa ya esta en ejecución.", MsgBoxStyle.Information)
            Command2_Click(Command2, New System.EventArgs)
            GoTo 30000
        End If
        Dim CAD, letra As String
        Dim x As Double
1:
9:
        Dim LET88 As String = New String(" ", 21)
        ' CHECK.TXT holds the encoded key that password saved last.
        FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\CHECK.TXT")
            FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Output)
            PrintLine(1, "000000000")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, LET88, 1, True)
        ' The nine-zero default plus a line break is 11 bytes, too short for a 21-byte record.
        ' Files that small are replaced with 21 zeros and read again.
        If LOF(1) <= 11 Then
            FileClose(1)
            FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Output)
            PrintLine(1, "000000000000000000000")
            FileClose(1)
            FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Random, , , 21)
            FileGet(1, LET88, 1, True)
            FileClose(1)
        Else
            FileClose(1)
        End If
        If Val(LET88) <= 0 Then LET88 = "000000000000000000000"
        Dim A1, A2, A3, A4, A5, A6, A7, A8, A9 As String
        Dim PAC, PAC1 As String
        ' Each two-digit pair becomes one character again. For example, "65" becomes "A",
        ' reversing the encoding done in password.
        A1 = Chr(CInt(Mid(LET88, 1, 2)))
        A2 = Chr(CInt(Mid(LET88, 3, 2)))
        A3 = Chr(CInt(Mid(LET88, 5, 2)))
        A4 = Chr(CInt(Mid(LET88, 7, 2)))
        A5 = Chr(CInt(Mid(LET88, 9, 2)))
        A6 = Chr(CInt(Mid(LET88, 11, 2)))
        A7 = Chr(CInt(Mid(LET88, 13, 2)))
        A8 = Chr(CInt(Mid(LET88, 15, 2)))
        A9 = Chr(CInt(Mid(LET88, 17, 2)))
        PAC = A1 & A2 & A3 & A4 & A5 & A6 & A7 & A8 & A9 & Mid(LET88, 19, 3)
        PAC1 = A1 & A2 & A3 & A4 & A5 & A6 & A7 & A8 & A9
        FileOpen(1, CurDir() + "\CHECK1.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() + "\CHECK1.TXT")
            FileOpen(1, CurDir() + "\CHECK1.TXT", OpenMode.Output)
            PrintLine(1, "0")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() + "\CHECK1.TXT", OpenMode.Input)
        Input(1, CC)
        FileClose(1)
        Text1.PasswordChar = "*"
        For x = 1 To Len(err1)
            If Mid(err1, x, 1) = Chr(13) Then
                letra = Mid(err1, x - 9, 9)
                If letra = PAC1 Then
                    Text1.Text = "CANCELADO"
                    FileClose(1)
                    FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Output)
                    PrintLine(1, "000000000000000000000")
                    FileClose(1)
                    GoTo 10
                End If
            End If
        Next x
        If VB.Left(err2, 9) = PAC1 Then
            MsgBox(VB.Right(err2, Len(err2) - 9))
        End If
        ' A stored key whose first nine characters aren't all zeros is put into Text1. Text1 is
        ' then focused with all its text selected, ready to confirm or overwrite.
        If VB.Left(PAC, 9) = "000000000" Then
        Else
            Text1.Text = PAC
        End If
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
        ' Any CHECK1.TXT value other than "0" clears Label1 and skips the serial lookup.
        If CC <> "0" Then
            Label1.Text = ""
            GoTo 10000
        End If
10:
        On Error GoTo 8000
        ' Takes the drive part of the current directory, for example "C:".
        CAD = VB.Left((CurDir), 2)
        Dim serie As String
        Dim fso As Object, serialnumber As Object
        ' FileSystemObject supplies the volume serial. Its hex text is shown as the first four and
        ' last four digits, so "1A2B3C4D" appears as "1A2B-3C4D". password derives the expected
        ' key from this label.
        fso = CreateObject("Scripting.FileSystemObject")
        serialnumber = fso.GetDrive(fso.GetDriveName(fso.GetAbsolutePathName(CAD)))
        serie = Hex(serialnumber.SerialNumber)
        Label1.Text = VB.Left(serie, 4) & "-" & VB.Right(serie, 4)
        TextBox1.Text = CurDir()
        TextBox2.Text = La400.Text
        Label7.Text = ""
        GoTo 10000
8000:
        ' Error 28 leaves Label1 empty. Error 62 (input past end of file) closes all files and
        ' ends the handler.
        If Err.Number = 28 Then
            Label1.Text = ""
            GoTo 10000
        End If
        If Err.Number = 62 Then
            FileClose()
            GoTo 30000
        End If
        Label1.Text = ""
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
10000:
30000:
35000:


    End Sub

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter submits the key. password may close the form before this handler returns.
        If KeyAscii = 13 Then
            password()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' The list of processes with this name includes the current one. An upper bound above 0 means
    ''' at least two, so another copy is already running.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then PrevInstance = True Else PrevInstance = False
    End Function

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        ' Any failure, including a download error, jumps to 10, which re-enables the form and
        ' closes open files.
        On Error GoTo 10
        Dim temm As String
        Dim dato As String
        Me.Enabled = False
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "DIURL.TXT")
            FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Output)
            PrintLine(1, "http://www.payroll-vendor.example")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Input)
        Input(1, dato)
        FileClose(1)
        If VB.Right(dato, 1) = "0" Then dato = VB.Left(dato, Len(dato) - 1)
        If VB.Right(dato, 1) = "1" Then dato = VB.Left(dato, Len(dato) - 1)
        If VB.Right(dato, 1) = "2" Then dato = VB.Left(dato, Len(dato) - 1)
        If VB.Right(dato, 1) = "3" Then dato = VB.Left(dato, Len(dato) - 1)
        ' Downloads clave.txt into the current directory without showing the download UI. It waits
        ' up to 10000 ms and overwrites any earlier copy.
        My.Computer.Network.DownloadFile("FTP://payroll-vendor.example/clave.txt", "clave.txt", "<FTP_USER>", "<FTP_PASSWORD>", False, 10000, True, FileIO.UICancelOption.DoNothing)
        If Dir$("clave.txt") <> "" Then temm = My.Computer.FileSystem.ReadAllText(CurDir() + "\clave.txt", System.Text.Encoding.UTF8)
        ' A downloaded value other than nine zeros is put into Text1 as the key.
        If temm <> "000000000" Then Text1.Text = temm
10:     Me.Enabled = True
        FileClose()
    End Sub

    ''' <summary>
    ''' Downloads descarga.zip into the current directory and unpacks it there, keeping its folder
    ''' structure.
    ''' </summary>
    Private Sub actual()
        Me.Text = "Descargando..."
        Dim resp As String
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Input)
        Input(1, resp)
        FileClose(1)
        If VB.Right(resp, 1) = "0" Then resp = VB.Left(resp, Len(resp) - 1)
        If VB.Right(resp, 1) = "1" Then resp = VB.Left(resp, Len(resp) - 1)
        If VB.Right(resp, 1) = "2" Then resp = VB.Left(resp, Len(resp) - 1)
        If VB.Right(resp, 1) = "3" Then resp = VB.Left(resp, Len(resp) - 1)

        ' Opening for Output creates the file if it is missing. The Kill that follows therefore
        ' always finds a file to delete, and the download starts from a clean name.
        FileOpen(1, CurDir() & "\descarga.zip", OpenMode.Output)
        FileClose()
        Kill(CurDir() & "\descarga.zip")
        FileClose()
        My.Computer.Network.DownloadFile("FTP://payroll-vendor.example/descarga.zip", "descarga.zip", "<FTP_USER>", "<FTP_PASSWORD>", False, 10000, True, FileIO.UICancelOption.DoNothing)
        Dim zipfs As New CGZipLibrary.CGUnzipFiles()
        zipfs.ZipFileName = CurDir() & "\descarga.zip"
        zipfs.ExtractDir = CurDir() & "\"
        zipfs.HonorDirectories = True
        ' A nonzero result from Unzip is shown using the component's last message.
        If zipfs.Unzip() <> 0 Then
            MsgBox(zipfs.GetLastMessage())
        End If
        zipfs = Nothing
    End Sub

    ''' <summary>
    ''' Lets the user edit the URL stored in DIURL.TXT. A blank or cancelled InputBox returns before
    ''' writing, leaving the file as it was.
    ''' </summary>
    Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        Dim URL2, URL1 As String
        Dim fres As Boolean
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "DIURL.TXT")
            FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Output)
            PrintLine(1, "http://")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Input)
        Input(1, URL1)
        FileClose(1)
        URL2 = InputBox("Teclear la Direccion URL ", "DIRECCION DE INTERNET", URL1)
        fres = False
        If Trim(URL2) = "" Then Exit Sub
        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Output)
        PrintLine(1, Trim(URL2))
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Enter saves TextBox2 as the data path in PATH5.TXT and closes the form, so the new path
    ''' takes effect on the next start. File names are joined directly onto it, so it should end
    ''' with a backslash.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Output)
            PrintLine(1, Trim(TextBox2.Text))
            FileClose(1)
            Command2_Click(Command2, New System.EventArgs)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub Command38_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command38.Click
        ' Resume Next lets the second message appear even when no file matches the pattern and
        ' Kill raises an error.
        On Error Resume Next
        MsgBox("Iniciar Recuperacion")
        ' Deletes the duro????.txt files in La400, which clears a lock marker left behind by
        ' Command1.
        Kill(La400.Text & "duro????.txt")
        MsgBox("Recuperacion Terminada")
    End Sub
End Class
