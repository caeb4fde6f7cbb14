' Keyboard and click handlers for a data-entry form whose text boxes are walked in a fixed order
' with Up and Down. PageUp and PageDown run the Command4 and Command3 click handlers. When a box
' is clicked, or left by an arrow key, the number of the box that now has focus is written over
' RECORD5.TXT in the current directory, so that file holds only the latest number. F1 fills three
' boxes with computed amounts: Text11 from labels, Text2 and two files in the folder named by
' La400; Text12 as twice a rounded label value; and Text14 as a yearly amount prorated by days.
' Every handler reads and writes through file number 1, so each open must be closed before the
' next, because FileOpen fails on a number that is already open.
Option Strict Off
Option Explicit On

Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These two boxes are destinations of the arrow-key navigation below, and WithEvents lets the
    ''' Handles clauses bind Text13's Click and KeyUp.
    ''' </summary>
    Public WithEvents Text13 As System.Windows.Forms.TextBox
    Public WithEvents Text9 As System.Windows.Forms.TextBox
	
	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim texto As String
        
        ' RECORD1.TXT is read on every key release, before the key is examined, and its first
        ' value decides what Up does here. A missing file raises an exception at this point.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, texto)
        FileClose(1)
        
        ' Up acts only when the flag is "0": focus stays on Text1 and its whole text is
        ' reselected. With any other value Up does nothing.
        If texto = "0" Then
            If KeyCode = System.Windows.Forms.Keys.Up Then
                Text1.Focus()
                Text1.SelectionStart = 0
                Text1.SelectionLength = Len(Text1.Text)

            End If
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            
        End If
        
        ' Paging reuses the Command4 and Command3 click handlers with a fresh EventArgs, so the
        ' keys behave as if those buttons had been pressed.
        If KeyCode = System.Windows.Forms.Keys.PageUp Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    
    End Sub
	
	''' <summary>
	''' OpenMode.Output truncates the file, so after a click RECORD5.TXT holds a single line with
	''' this box's number.
	''' </summary>
	Private Sub Text10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text10.Click

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 10)
        FileClose(1)

    End Sub
	
	Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        
        ' The number written is that of the destination box, not Text10, because focus has just
        ' left Text10.
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
            
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 9)
            FileClose(1)
        End If
        
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 11)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    
    End Sub
	
	Private Sub Text11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text11.Click

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 11)
        FileClose(1)

    End Sub
	
	Private Sub Text11_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text11.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim real, real2, real7 As Double
        Dim real3, real4, real5, real8, real9 As Double
        Dim texto As String
        
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
            ' Leaving here skips the write of 11 at the end, which would otherwise overwrite the
            ' destination's number.
            Exit Sub
        End If
        
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 12)
            FileClose(1)
            Exit Sub
        End If

        If KeyCode = System.Windows.Forms.Keys.PageUp Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
        ' F1 computes an amount from Label51, Text2, a rate read from PREPU.TXT and a base taken
        ' from one of two labels, then moves focus on to Text12.
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            real9 = Val(Label51.Text)
            real8 = Val(Text2.Text)
            FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
            ' The Finally block closes file 1 even if Input fails, so the next FileOpen on number
            ' 1 can still succeed.
            Try
                Input(1, real7)
            Finally
                FileClose(1)
            End Try
            FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input)
            Try
                Input(1, real2)
            Finally
                FileClose(1)
            End Try
            ' A first value of 0 in SUA.TXT selects Label40 as the base; any other value selects
            ' Label41.
            If real7 = 0 Then
                real5 = Val(Label40.Text)
            Else
                real5 = Val(Label41.Text)
            End If
            real4 = 0
            ' The loop body runs once. real4 stays 0 and every path ends in Exit Do, so the loop
            ' only serves to stop at the first matching case.
            Do While (real4 < 3)
                If real9 >= 1 And real9 <= 7 Then
                    ' The result is rounded half-up to cents. For example, base 100, Label51 7,
                    ' Text2 5 and PREPU 50 give 100*1*5*100*0.5 = 25000, then Int(25000.5)/100 =
                    ' 250. Non-integer values from 1 to 7 also land here.
                    real = Int(real5 * (7 / real9) * real8 * 100 * (real2 / 100) + 0.5) / 100
                    real3 = real
                    NUMEROS1(texto, real3, 12)
                    Text11.Text = texto
                    Text12.Focus()
                    Exit Do
                End If
                If real9 = 10 Then
                    real = Int(real5 * (10 / real9) * real8 * 100 * (real2 / 100) + 0.5) / 100
                    real3 = real
                    NUMEROS1(texto, real3, 12)
                    Text11.Text = texto
                    Text12.Focus()
                    Exit Do
                End If
                ' A Label51 of 13 is scaled by 15/13, while 15 gets a factor of 1.
                If real9 = 13 Or real9 = 15 Then
                    real = Int(real5 * (15 / real9) * real8 * 100 * (real2 / 100) + 0.5) / 100
                    real3 = real
                    NUMEROS1(texto, real3, 12)
                    Text11.Text = texto
                    Text12.Focus()
                    Exit Do
                End If
                ' Other Label51 values, such as 0, 8 or 20, arrive here with real still 0, so
                ' Text11 receives the text NUMEROS1 produces for zero.
                real3 = real
                NUMEROS1(texto, real3, 12)
                Text11.Text = texto
                Text12.Focus()
                Exit Do
            Loop
        End If

        ' This write is reached for F1, PageUp, PageDown and every other non-arrow key. It records
        ' 11 even though F1 has moved focus to Text12.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 11)
        FileClose(1)
    
    End Sub
	
	Private Sub Text12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text12.Click

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 12)
        FileClose(1)

    End Sub
	
	Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 11)
            FileClose(1)
            Exit Sub
        End If
        
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text13.Focus()
            Text13.SelectionStart = 0
            Text13.SelectionLength = Len(Text13.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 13)
            FileClose(1)
            Exit Sub
        End If
        
        If KeyCode = System.Windows.Forms.Keys.PageUp Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Dim texto As String
            Dim r1 As Double
            Dim r2 As Double
            r2 = Val(Label50.Text)
            ' The value is rounded to two decimals before doubling. For example, "10.126" gives
            ' Int(1012.6+0.5)/100 = 10.13, and Str(20.26) yields " 20.26", since Str puts a
            ' leading space before non-negative numbers.
            r1 = Int(r2 * 100 + 0.5) / 100
            texto = Str(r1 * 2)
            Text12.Text = texto
            Text13.Focus()
        End If
        
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 12)
        FileClose(1)

    End Sub
	
	Private Sub Text13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text13.Click

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 13)
        FileClose(1)

    End Sub
	
	Private Sub Text13_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text13.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 12)
            FileClose(1)
        End If
        
        ' Text38 follows Text13 in the navigation order, and Text14's Up key returns to it.
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text38.Focus()
            Text38.SelectionStart = 0
            Text38.SelectionLength = Len(Text38.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 38)
            FileClose(1)
        End If
        
        If KeyCode = System.Windows.Forms.Keys.PageUp Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    
    End Sub
	
	Private Sub Text14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text14.Click

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 14)
        FileClose(1)

    End Sub
	
	Private Sub Text14_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text14.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim real, renglo As Double
        Dim real2, real3, real4, real5, real6, real7, real8, real9, real10 As Double
        Dim texto, texto2 As String
        Dim real11 As Double
        Dim dfech As String
        Dim mias As String
        Dim Fec1, Fec As String
        Dim elaño, Fech1 As String
        Dim pas As String
        Dim FRANCO As Double
        Dim dtfachas() As String
        Dim pagos As Double
        
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text38.Focus()
            Text38.SelectionStart = 0
            Text38.SelectionLength = Len(Text38.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 38)
            FileClose(1)
            Exit Sub
        End If
        
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text39.Focus()
            Text39.SelectionStart = 0
            Text39.SelectionLength = Len(Text39.Text)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 39)
            FileClose(1)
            Exit Sub
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
        
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            ' A blank or zero Text38 becomes 15 further down.
            pagos = Val(Text38.Text)
            mias = Label53.Text
            dfech = Label49.Text
            ' Fec becomes January 1 of the year in Label53, in DDMMYY form, before being widened
            ' to four-digit years below.
            Fec = "0101" & Strings.Right(mias, 2)
            If Strings.Right(Fec1, 2) > "25" Then
                elaño = "19"
            Else
                elaño = "20"
            End If
            Fec = Strings.Left(Fec, 4) & elaño & Strings.Right(Fec, 2)
            Fech1 = Fec
            FileClose(1)
            
            ReDim dtfachas(100)
            FRANCO = 1
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, texto2)
            FileClose(1)

            ' Two-digit years are widened with a pivot: a value above "25" becomes 19xx, otherwise
            ' 20xx. For example, "150398" becomes "15031998" and "150324" becomes "15032024". The
            ' comparison is between strings, which matches numeric order only for two digits.
            If Strings.Right(dfech, 2) > "25" Then
                elaño = "19"
            Else
                elaño = "20"
            End If
            dfech = Strings.Left(dfech, 4) & elaño & Strings.Right(dfech, 2)
            
            If Strings.Right(mias, 2) > "25" Then
                elaño = "19"
            Else
                elaño = "20"
            End If
            mias = Strings.Left(mias, 4) & elaño & Strings.Right(mias, 2)
            
            If Strings.Right(Fec, 2) > "25" Then
                elaño = "19"
            Else
                elaño = "20"
            End If
            Fec = Strings.Left(Fec, 4) & elaño & Strings.Right(Fec, 2)

            If pagos = 0 Then pagos = 15
Rep:
            ' mias and dfech are DDMMYYYY at this point, so Left gives the day, Mid(3,2) the month
            ' and Right(4) the year. MESES1 returns two values for the month through real2 and
            ' real.
            real6 = Val(Strings.Left(mias, 2))
            real5 = Val(Mid(mias, 3, 2))
            real4 = Val(Strings.Right(mias, 4))
            MESES1(real5, real2, real)
            real3 = real2 - (real - real6)
            ' Combo1 set to "N" takes the yearly amount from Label50; any other text takes it from
            ' Label47.
            If Combo1.Text = "N" Then
                real7 = Val(Label50.Text)
            Else
                real7 = Val(Label47.Text)
            End If
            real6 = Val(Strings.Left(dfech, 2))
            real5 = Val(Mid(dfech, 3, 2))
            real4 = Val(Strings.Right(dfech, 4))
            ' A Label49 date in a year before Label53's year counts the full 365 days and skips
            ' the month lookup.
            If real4 < Val(Strings.Right(Fec, 4)) Then
                real8 = 365
                GoTo sisale
            End If
            MESES1(real5, real2, real)
            ' Otherwise the day count comes from MESES1's values for Label49's month and day. For
            ' example, if it returned real2 = 59 and real = 31 for day 10, real8 = 365 - (59 - 22)
            ' = 328.
            real8 = 365 - (real2 - (real - real6 + 1))
sisale:
            ' The amount is prorated by days, then rounded to cents. For example, 15 payments over
            ' 73 days gives 15/365*73 = 3, and with a Label50 value of 200 Text14 shows 600.
            real9 = pagos / 365 * real8
            renglo = real9 * real7
            renglo = Int(renglo * 100 + 0.5) / 100
            
            NUMEROS1(texto, renglo, 12)
            Text14.Text = texto
            Text39.Focus()
        End If
        ' As in Text11, F1 and the paging keys end by recording this box's own number, although F1
        ' has moved focus to Text39.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 14)
        FileClose(1)
    
    End Sub
	
	''' <summary>
	''' Text15 has only a click handler here, and it records 15 the same way the other boxes record
	''' theirs.
	''' </summary>
	Private Sub Text15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text15.Click

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 15)
        FileClose(1)

    End Sub
End Class
