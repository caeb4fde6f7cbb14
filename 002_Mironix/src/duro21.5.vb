' Radio-button handlers that, when an option becomes selected, record the choice as a small number
' in a per-key file, reset shared record files and reload the form. Each handler reads a key from
' MCIA.TXT in the current directory. It builds a file name from La400.Text, either "SEMANA" or
' "PERIOD", and that key, then overwrites that file with the option's code. Four options write the
' SEMANA file and four write the PERIOD file, so the last option selected in each group decides
' that file's content. Every handler then sets RECORD1, RECORD3, RECORD7 and RECORD4 to a single
' zero and calls duro21_load1 last, so the reload sees the new values.
Partial Friend Class duro21
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' CheckedChanged fires for the button being cleared as well as the one being set, and the
	''' Checked test limits the work to the newly selected option. Option1 stores code 0 in the
	''' SEMANA file.
	''' </summary>
	Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        Dim Sem As String
        ' eventSender is typed Object, so .Checked is resolved late at run time from the radio
        ' button that raised the event.
        If eventSender.Checked Then
            ' File number 1 is reused for every open in these handlers, so each FileClose has to
            ' come before the next FileOpen or the reopen finds the number still in use.
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            ' Input takes only the first delimited field of MCIA.TXT as the key; if the file is
            ' missing or empty, an exception is raised before anything is written.
            Input(1, Sem)
            FileClose(1)
            ' La400.Text is joined without a separator, so it has to end with a path separator for
            ' the file to land inside that folder. For example, a folder text ending in a
            ' backslash and a key of 12 gives SEMANA12.TXT in that folder.
            FileOpen(1, La400.Text & "SEMANA" & Sem & ".TXT", OpenMode.Output)
            ' OpenMode.Output truncates, so after selection the file holds just this one code.
            PrintLine(1, 0)
            FileClose(1)
            ' RECORD1 receives the text "0" while the other three receive the number 0; either way
            ' the stored value goes back to zero.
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
            PrintLine(1, 0)
            FileClose(1)
            ' The load routine is called directly with a fresh EventArgs, so the displayed values
            ' are rebuilt from the files just written.
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option10 writes code 6 to the PERIOD file, the only code in this group outside 0 to 2.
	''' </summary>
	Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            ' The same MCIA.TXT key names both file kinds, so the SEMANA and PERIOD files for one
            ' key sit side by side under La400.Text.
            FileOpen(1, La400.Text & "PERIOD" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 6)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option11 stores code 3 in the SEMANA file, the highest code in that group.
	''' </summary>
	Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            FileOpen(1, La400.Text & "SEMANA" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option2 stores code 2 in the SEMANA file.
	''' </summary>
	Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            FileOpen(1, La400.Text & "SEMANA" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option3 stores code 1 in the SEMANA file; option numbers and codes do not match, so take the
	''' code from each handler rather than from its name.
	''' </summary>
	Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            FileOpen(1, La400.Text & "SEMANA" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option4 stores code 0 in the PERIOD file.
	''' </summary>
	Private Sub Option4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option4.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            FileOpen(1, La400.Text & "PERIOD" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option5 stores code 1 in the PERIOD file.
	''' </summary>
	Private Sub Option5_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option5.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            FileOpen(1, La400.Text & "PERIOD" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
	
	''' <summary>
	''' Option6 stores code 2 in the PERIOD file; like every handler here, it zeroes the four RECORD
	''' files before reloading, so changing any option discards their previous values.
	''' </summary>
	Private Sub Option6_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option6.CheckedChanged
        Dim Sem As String
        If eventSender.Checked Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Sem)
            FileClose(1)
            FileOpen(1, La400.Text & "PERIOD" & Sem & ".TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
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
            PrintLine(1, 0)
            FileClose(1)
            duro21_load1(Me, New System.EventArgs())
        End If
		
	End Sub
End Class
