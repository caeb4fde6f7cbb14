Module Module4

    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer

    Private Const PROCESS_QUERY_INFORMATION As Short = &H400S
    Private Const STATUS_PENDING As Integer = &H103

    Public Function ShellandWait(ByRef ExeFullPath As String, Optional ByRef TimeOutValue As Integer = 0) As Boolean

        On Error GoTo ErrorHandler


        Dim ProcessID As Integer
        Dim hProcess As Integer
        Dim ExitCode As Integer
        Dim StartOre As Integer
        Dim EndTime As Integer
        Dim OverMidnight As Boolean
        Dim ProcessName As String

        StartOre = DateAndTime.Timer
        ProcessName = ExeFullPath
        ' Windows reads "\" in a command line as the folder separator and runs a .bat through cmd (the stand-in on PATH here).
        ProcessName = Replace(ProcessName, "\", "/")
        If LCase(Split(ProcessName, " ")(0)) Like "*.bat" Then ProcessName = "cmd /c " & ProcessName


        If TimeOutValue > 0 Then
            EndTime = StartOre + TimeOutValue
            ' Wrap the deadline past midnight, since Timer restarts at zero: starting at 86000
            ' with a 1000-second timeout gives EndTime 1000.
            If EndTime >= 86400 Then
                EndTime -= 86400
                OverMidnight = True
            End If
        End If

        ProcessID = Shell(ProcessName, vbMinimizedNoFocus)

        hProcess = OpenProcess(PROCESS_QUERY_INFORMATION, False, ProcessID)

        ' La funzione GetExitCodeProcess(handle, exitcode) permette di sapere se
        ' il processo è ancora in esecuzione:
        '       se exitCode = STILL_ACTIVE (ovvero 259) allora è ancora in esecuzione. 
        '       In caso sia terminato allora exitCode = exit code del programma
        Do
            GetExitCodeProcess(hProcess, ExitCode)
            ' DoEvents keeps the form responsive while polling.
            System.Windows.Forms.Application.DoEvents()
            If TimeOutValue And DateAndTime.Timer > EndTime Then If OverMidnight Then If DateAndTime.Timer = 0 Then Exit Do Else Exit Do
        Loop Until ExitCode <> STATUS_PENDING

        ' True means only that the program started; its exit code is not returned.
        ShellandWait = True

        Exit Function
' Any runtime error, such as Shell failing to start the program, lands here and returns False.
ErrorHandler:
        ShellandWait = False

    End Function

    ' Whether a payroll movement after record desde of file number 1 (600-byte records) passes a receipts print's
    ' filter: with a department (columns 191-192, not blank or "00"), the records of that department and section
    ' (489-490); else those of the employee key (blank: every record). The receipt layouts ask for another page only
    ' while one is left. The filter values come as the layout keeps them (some as numbers), and compare as they did there.
    Public Function QuedaRecibo(ByVal desde As Integer, ByVal depto As Object, ByVal seccion As Object, ByVal clave As Object) As Boolean
        Dim registro As String = Space(600)
        For r As Integer = desde + 1 To LOF(1) / 600
            FileGet(1, registro, r, True)
            If depto <> "" And depto <> "00" Then
                If Mid(registro, 191, 2) = depto And Mid(registro, 489, 2) = seccion Then Return True
            ElseIf clave = "" Or Strings.Left(registro, 4) = clave Then
                Return True
            End If
        Next
        Return False
    End Function
End Module
