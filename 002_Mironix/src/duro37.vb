' Lets the user pick a weekly or two-week attendance period, then lists the active employees of a
' company's master file either into List1 on screen or onto printed pages with a header and an
' empty day grid for each employee. Settings come from small text files: PATH5.TXT in the current
' directory gives the data-folder prefix kept in La400, and the company code from MCIA.TXT is
' appended to most data file names. On load, duro37_load1 turns today's date, or the day serial
' saved in RECORD3.TXT, into a first and last day shown in Text1, and Command4 and Command5 step
' that period back or forward through RECORD4.TXT. Command2 previews and prints through imprimir,
' which keeps its place across pages in the fields R, HO and HN, while Button1 fills the list
' through imprimir1; RECORD1.TXT tells either routine which mode it runs in. SaveSizes must run
' before ResizeControls, which scales the controls by the ratio of the current client size to the
' saved one.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Drawing.Font
Imports System.Drawing.FontStyle
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class duro37
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kept between clicks of Command2, so the printer chosen in the print dialog is used again by
    ''' the next preview and print.
    ''' </summary>
    Private prtSettings As PrinterSettings
    ''' <summary>
    ''' Created on the first Command2 click with imprimir attached to its PrintPage event; later
    ''' clicks reuse it without attaching the handler again.
    ''' </summary>
    Private prtDoc As PrintDocument
    Dim printFont As System.Drawing.Font
    Dim lineaActual As Integer
    ''' <summary>
    ''' Shared with imprimir across PrintPage calls: R is the MSTNOM record last handled, HO the
    ''' page number printed in each header and HN the running count of listed employees. Callers
    ''' reset all three to 0 before a new preview, print or list.
    ''' </summary>
    Dim R, HO, HN As Single

    ''' <summary>
    ''' Filled by SaveSizes from index 1 in the order of the Controls collection, so slot 0 stays
    ''' empty and ResizeControls relies on the collection keeping that order.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType

    'This structure holds the data posit And fontsize for Each control.
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    'Remember the original form width/height.
    Private m_FormWid As Single
    ''' <summary>
    ''' With m_FormWid this is the client size at SaveSizes time; ResizeControls divides the current
    ''' client size by these two values.
    ''' </summary>
    Private m_FormHgt As Single

    ''' <summary>
    ''' Records each control's position, size and font size in points, then the client size; every
    ''' later ResizeControls call scales from this baseline, so calling it again after a resize
    ''' moves the baseline.
    ''' </summary>
    Private Sub SaveSizes()
        Dim i As Short

        ' Sized Controls.Count, so with i starting at 1 the last control lands on the final slot.
        ReDim m_ControlPositions(Controls.Count)
        i = 1
        For Each ctl As System.Windows.Forms.Control In Controls
            ' A control whose properties or font cannot be read keeps zeros in its slot instead of
            ' stopping the loop, and i still advances so later slots stay aligned with the
            ' collection.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            On Error GoTo 0
            i = i + 1
        Next ctl

        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Sets each control's bounds and font from its saved values times the ratio of current to
    ''' saved client size. A saved client width of 800 now at 1200 gives xscale 1.5, so a control
    ''' saved at Left 100 and Width 200 becomes Left 150 and Width 300.
    ''' </summary>
    Private Sub ResizeControls()
        'If we're minimized, do nothing.
        If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        'Get the form's current scale relative to its original size.
        Dim xscale As Single
        Dim yscale As Single
        xscale = Me.ClientRectangle.Width / m_FormWid
        yscale = Me.ClientRectangle.Height / m_FormHgt

        'Position And size each control.
        Dim i As Short
        i = 1
        For Each ctl As System.Windows.Forms.Control In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ' Left and width follow xscale while top, height and font size follow yscale, so a
                ' form stretched only sideways keeps its text size.
                ctl.Left = xscale * .Left_Renamed
                ctl.Top = yscale * .Top_Renamed
                ctl.Width = xscale * .Width_Renamed
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = yscale * .Height_Renamed
                End If
                ' A new Font is built from the saved point size times yscale, e.g. 8.25 at yscale
                ' 2 gives 16.5, keeping the control's current name, style and unit.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yscale * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            On Error GoTo 0

            i = i + 1
        Next ctl
    End Sub

    ''' <summary>
    ''' Runs on every Resize, including the one raised when duro37_Load sets ClientSize, which is
    ''' how the SIZE.TXT factors reach the controls.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Reads the data-folder prefix into La400, records the designed layout, then grows the form by
    ''' the two factors in SIZE.TXT and centres it on the primary screen.
    ''' </summary>
    Private Sub duro37_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim NomSIS As String

        ' The first field of PATH5.TXT is joined directly to names such as SIZE.TXT, so it has to
        ' end with its own folder separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, NomSIS)
        FileClose()

        La400.Text = NomSIS

        Dim curr_height As Double
        Dim curr_width As Double
        Dim curr_top As Double
        Dim curr_left As Double
        Dim nInput As Double
        Dim nInput1 As Double

        Me.AutoSize = True
        ' SaveSizes has to come before the ClientSize change below, so the Resize it raises scales
        ' controls against the designed layout.
        SaveSizes()

        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)

        ' The first value scales height and the second width: a 600 by 400 form with factors 1.5
        ' and 1.25 gets a client area 750 wide and 600 high.
        Input(1, nInput)
        Input(1, nInput1)

        FileClose(1)
        curr_height = Me.Height * nInput
        curr_width = Me.Width * nInput1

        Me.ClientSize = New System.Drawing.Size(curr_width, curr_height)

        ' Uses the outer size after the resize, so the window's centre sits at the centre of the
        ' primary screen's bounds.
        curr_top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        curr_left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)

        Me.Location = New System.Drawing.Point(curr_left, curr_top)

        Me.AutoSize = False

    End Sub

    ''' <summary>
    ''' Colours the controls, then works out the period for Text1 with day serials, counts of days
    ''' from a fixed base whose remainder by 7 is the weekday, 0 being Sunday. The labels below form
    ''' a GoTo loop: prob3 through prob4 turn sem4 into day, month and year, and D3 picks where to
    ''' continue. The serial of the period's last day is written to RECORD3.TXT for the next run.
    ''' </summary>
    Private Sub duro37_load1(ByVal sender As System.Object, ByVal e1 As System.EventArgs) Handles MyBase.Load
        Dim NomSIS As String
        Dim RGBf, RGBt, RGBla, RGBlf, RGBli, RGBtf, RGBtt, RGBp As Double
        Dim AUT As String
        Dim dia1, dia2, sem1, sem2, sem4 As Double
        Dim sem3 As String
        Dim DS As String
        Dim D, D1, D2, D3, D6 As Double
        Dim H, H1 As Double
        Dim dia, mes, año, dias As Double
        Dim año2, año3, año4, diaAno As Double
        Dim nMes, Dmes As Double
        Dim C1, LIN, sDia As Double
        Dim D5, mes4, ano4 As String

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)

        Input(1, NomSIS)
        FileClose()

        La400.Text = NomSIS
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        ' Eight OLE colour values read in file order; Label1 and Label2 share one pair of them, as
        ' do Text1 and Text2.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, RGBf)
        Input(1, RGBt)
        Input(1, RGBla)
        Input(1, RGBlf)
        Input(1, RGBli)
        Input(1, RGBtf)
        Input(1, RGBtt)
        Input(1, RGBp)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(RGBf)

        Me.List1.BackColor = System.Drawing.ColorTranslator.FromOle(RGBt)
        Me.List1.ForeColor = System.Drawing.ColorTranslator.FromOle(RGBla)

        Me.Label1.BackColor = System.Drawing.ColorTranslator.FromOle(RGBlf)
        Me.Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(RGBli)

        Me.Label2.BackColor = System.Drawing.ColorTranslator.FromOle(RGBlf)
        Me.Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(RGBli)

        Me.Text1.BackColor = System.Drawing.ColorTranslator.FromOle(RGBtf)
        Me.Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(RGBtt)

        Me.Text2.BackColor = System.Drawing.ColorTranslator.FromOle(RGBtf)
        Me.Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(RGBtt)


        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)

        Input(1, AUT)
        FileClose(1)
        ' dia2 is the weekday a period starts on, 0 for Sunday to 6 for Saturday, matching
        ' DIASEM's E value; a nonzero dia1 from SEMANA selects a two-week period, 0 a one-week
        ' period.
        FileOpen(1, La400.Text & "PERIOD" & AUT & ".TXT", OpenMode.Input)
        Input(1, dia2)
        FileClose(1)

        FileOpen(1, La400.Text & "SEMANA" & AUT & ".TXT", OpenMode.Input)
        Input(1, dia1)
        FileClose(1)

        ' sem4 is the saved serial of the last day shown before, 0 when there is none; sem1 from
        ' RECORD4 is 1 to step one period back, 2 to step one forward, and any other value applies
        ' no step.
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, sem4)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Input)
        Input(1, sem1)
        FileClose(1)

        ' With no saved serial the period comes from today's date at inicio; otherwise the saved
        ' serial is stepped at semanar. sem2 only records which route was taken.
        If sem4 = 0 Then

            sem2 = 1

        Else
            sem2 = 2

            GoTo semanar

        End If


        GoTo inicio
texto1:
        ' Formats the DDMMYY strings sem3 (first day) and DS (last day), so 110324 and 170324 show
        ' as 11/03/24 AL 17/03/24.
        Me.Text1.Text = Strings.Left(sem3, 2) & "/" & Mid(sem3, 3, 2) & "/" & Strings.Right(sem3, 2) & " AL " & Strings.Left(DS, 2) & "/" & Mid(DS, 3, 2) & "/" & Strings.Right(DS, 2)
        Me.Text1.Focus()
        GoTo fin1
texto2:
        Me.Text1.Text = Strings.Left(sem3, 2) & "/" & Mid(sem3, 3, 2) & "/" & Strings.Right(sem3, 2) & " AL " & Strings.Left(DS, 2) & "/" & Mid(DS, 3, 2) & "/" & Strings.Right(DS, 2)
        Me.Text1.Focus()
fin1:
        ' Saves the last day's serial, which the next run reads back as sem4 and steps from.
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, sem4)
        FileClose()
        Exit Sub
inicio:
        D3 = 1
        ' DateString is MM-dd-yyyy, so for 15 March 2024 D1 is 3 (month), D2 15 (day) and D 2024
        ' (year).
        D2 = Val(Mid(DateString, 4, 2))
        D1 = Val(Mid(DateString, 1, 2))
        D = Val(Strings.Right(DateString, 4))
        ' Val gives 0 for text that is not a number; the method then ends before writing anything.
        If D2 = 0 Then
            Exit Sub
        End If
        H = D
        dia = D1
        mes = D1

        ' Divisible-by-four test only: any remainder makes D/4 exceed its integer part, giving H1
        ' 0.
        If D / 4 > Int(D / 4) Then
            H1 = 0 'año no bisiesto
        Else
            H1 = 1 'año bisiesto
        End If

        ' D now counts the whole years before the current one.
        D = D - 1

        GoTo mes2
mes1:
        ' The serial is 365 days per past year plus one day per four years, with D/4 left
        ' fractional, minus 1, plus the day of the year; Int drops the fraction. For 15 March
        ' 2024, D 2023 gives 738899.75, plus 75 gives 738974, which DIASEM reads as 5, Friday.
        año = D / 4
        mes = D - año
        sem4 = (año * 366) + (mes * 365) - 1 'dias en el clendario completo de años (numero en que caen los 1°s de enero)
        sem4 = Int(sem4 + dias)
        DIASEM(C1, sem4, LIN, H, DS, sDia)  'INICIALIZA DIAS DE LA SEMANA
        ' D3 4 makes the date conversion at prob3 return to prob11.
        D3 = 4
        GoTo prob3
prob11:
        ' Moves sem4 back to the latest day whose weekday is dia2. A Friday (5) with dia2 1 gives
        ' D2 4, so sem4 drops by 4 to Monday; with dia2 6, D2 is -1 and sem4 becomes sem4 + 1 - 7,
        ' the Saturday before.
        nMes = 0
        Dmes = 0
        If dia1 <> 0 Then
            GoTo otra
        End If
        DIASEM(C1, sem4, LIN, H, DS, sDia)
        D2 = H - dia2
        H = H - D2

        ' The negative case has no jump and runs on into otra, where DIASEM now finds weekday
        ' dia2, so D2 is 0 and sem4 does not move again.
        If D2 < 0 Then
            sem4 = sem4 - D2 - 7
        Else
            sem4 = sem4 - D2
            GoTo semanar
        End If
otra:
        ' Two-week form of the same step: a weekday before dia2 goes back 14 days instead of 7, so
        ' a Friday with dia2 6 becomes the Saturday 13 days earlier.
        DIASEM(C1, sem4, LIN, H, DS, sDia)

        D2 = H - dia2
        H = H - D2
        If D2 < 0 Then
            sem4 = sem4 - D2 - 14
        Else
            sem4 = sem4 - D2
        End If
semanar:
        ' Applies the RECORD4 step. From a saved serial sem4 is the last day shown, so -13 (week)
        ' or -27 (fortnight) lands on the first day of the period before and +1 on the first day
        ' of the next; from prob11 sem4 is already a first day. sem1 is reset only in memory.
        If dia1 <> 0 Then
            GoTo arreglar
        End If
        If sem1 = 1 Then
            sem1 = 0
            sem4 = sem4 - 13
        End If
        If sem1 = 2 Then
            sem1 = 0
            sem4 = sem4 + 1
        End If
        GoTo arreglo
arreglar:
        If sem1 = 1 Then
            sem1 = 0
            sem4 = sem4 - 27
        End If
        If sem1 = 2 Then
            sem1 = 0
            sem4 = sem4 + 1
        End If
arreglo:
        ' D3 1 (week) or 2 (fortnight) sends the first day through the conversion to prob1 or
        ' prob01.
        If dia1 <> 0 Then
            GoTo prob
        End If
        D3 = 1
        GoTo prob3
prob1:
        nMes = 0
        Dmes = 0
        ' dia, mes, año and H now hold the first day; adding 6 makes sem4 the last day of the week
        ' before prob2 formats the first day.
        sem4 = sem4 + 6
        GoTo prob2
prob:
        D3 = 2
        GoTo prob3
prob01:
        ' Fortnight counterpart of prob1: sem4 + 13 is the fourteenth day.
        nMes = 0
        Dmes = 0
        sem4 = sem4 + 13  'inicia el mes sin importar si cae domingo.
prob2:
        ' Str puts a space before a positive number, which Right with Len - 1 drops; padding with
        ' 00 and keeping two characters turns 5 into 05 and 2024 into 24. The year shown is año +
        ' H.
        D5 = Strings.Right("00" & Strings.Right(Str(dia), Len(Str(dia)) - 1), 2)
        mes4 = Strings.Right("00" & Strings.Right(Str(mes), Len(Str(mes)) - 1), 2)
        ano4 = Strings.Right("00" & Strings.Right(Str(año + H), 2), 2)
        sem3 = D5 & mes4 & ano4
        ' D3 3 sends the last-day serial through the conversion to prob02, which formats DS the
        ' same way and shows both dates.
        D3 = 3
        GoTo prob3
prob02:
        nMes = 0
        Dmes = 0
        D5 = Strings.Right("00" & Strings.Right(Str(dia), Len(Str(dia)) - 1), 2)
        mes4 = Strings.Right("00" & Strings.Right(Str(mes), Len(Str(mes)) - 1), 2)
        ano4 = Strings.Right("00" & Strings.Right(Str(año + H), 2), 2)
        DS = D5 & mes4 & ano4
        If sem2 = 1 Then
            GoTo texto1
        End If
        If sem2 = 2 Then
            GoTo texto2
        End If
mes2:
        ' Day of year: D6 is the days in the months already past, plus 1 in a leap year once
        ' February is past. For 15 March 2024, D1 becomes 2, D6 is 59 + 1 = 60 and dias 75.
        D1 = D1 - 1
        If D1 = 1 Then
            D6 = 31
        End If
        If D1 = 2 Then
            D6 = 59
        End If
        If D1 = 3 Then
            D6 = 90
        End If
        If D1 = 4 Then
            D6 = 120
        End If
        If D1 = 5 Then
            D6 = 151
        End If
        If D1 = 6 Then
            D6 = 181
        End If
        If D1 = 7 Then
            D6 = 212
        End If
        If D1 = 8 Then
            D6 = 243
        End If
        If D1 = 9 Then
            D6 = 273
        End If
        If D1 = 10 Then
            D6 = 304
        End If
        If D1 = 11 Then
            D6 = 334
        End If
        If D1 = 12 Then
            D6 = 365
        End If
        If D1 = 0 Then
            D6 = 0
        End If
        If H1 = 1 And D1 > 1 Then
            D6 = D6 + 1
        End If
        dias = D6 + D2
        GoTo mes1
prob3:
        ' Turns serial sem4 back into a date: año counts whole years, H adds 1 for the current
        ' year whenever the division leaves a remainder, and año4 rebuilds the serial before 1
        ' January so diaAno is the day of the year. 738974 gives año 2023, H 1, año4 738899,
        ' diaAno 75, year 2024.
        año = Int(sem4 / 365.25)
        If sem4 / 365.25 > año Then
            H = 1 'año bisiesto
        Else
            H = 0 'año no bisiesto
        End If
        año2 = Int(año / 4)
        año3 = año - año2
        año4 = (año2 * 366) + (año3 * 365) - 1 'dias en el clendario completo de años (numero en que caen los 1°s de enero)
        diaAno = sem4 - año4
        ' Leap test on the calendar year año + H, which picks the month table at bisiesto or at
        ' prob5.
        If (año + H) / 4 > Int((año + H) / 4) Then
            H1 = 0 'año es no bisiesto
        Else
            H1 = 1 'año es bisiesto
        End If
        GoTo prob5
mesact:
        ' nMes becomes the number of months already past, so prob6 yields the days before the
        ' current month.
        mes = nMes
        nMes = nMes - 1
        GoTo prob6
prob4:
        ' dia is the day of the month, e.g. 75 - 60 = 15; D3 then picks the continuation, 1 to 4.
        dia = diaAno - Dmes
        If D3 = 1 Then
            GoTo prob1
        End If
        If D3 = 2 Then
            GoTo prob01
        End If
        If D3 = 3 Then
            GoTo prob02
        End If
        If D3 = 4 Then
            GoTo prob11
        End If
prob5:
        If H1 = 1 Then
            GoTo bisiesto
        End If
        ' Common-year table from day of year to month.
        If diaAno >= 1 And diaAno <= 31 Then
            nMes = 1
        End If
        If diaAno >= 32 And diaAno <= 59 Then
            nMes = 2
        End If
        If diaAno >= 60 And diaAno <= 90 Then
            nMes = 3
        End If
        If diaAno >= 91 And diaAno <= 120 Then
            nMes = 4
        End If
        If diaAno >= 121 And diaAno <= 151 Then
            nMes = 5
        End If
        If diaAno >= 152 And diaAno <= 181 Then
            nMes = 6
        End If
        If diaAno >= 182 And diaAno <= 212 Then
            nMes = 7
        End If
        If diaAno >= 213 And diaAno <= 243 Then
            nMes = 8
        End If
        If diaAno >= 244 And diaAno <= 273 Then
            nMes = 9
        End If
        If diaAno >= 274 And diaAno <= 304 Then
            nMes = 10
        End If
        If diaAno >= 305 And diaAno <= 334 Then
            nMes = 11
        End If
        If diaAno >= 335 And diaAno <= 365 Then
            nMes = 12
        End If
        ' Day 366 of a common year rolls over to 1 January of the next year.
        If diaAno = 366 Then
            nMes = 1
            Dmes = 0
            diaAno = 1
            año = año + 1
        End If
        GoTo mesact
bisiesto:
        ' Leap-year table; from February on each bound is one higher than in the common-year
        ' table.
        If diaAno >= 1 And diaAno <= 31 Then
            nMes = 1
        End If
        If diaAno >= 32 And diaAno <= 60 Then
            nMes = 2
        End If
        If diaAno >= 61 And diaAno <= 91 Then
            nMes = 3
        End If
        If diaAno >= 92 And diaAno <= 121 Then
            nMes = 4
        End If
        If diaAno >= 122 And diaAno <= 152 Then
            nMes = 5
        End If
        If diaAno >= 153 And diaAno <= 182 Then
            nMes = 6
        End If
        If diaAno >= 183 And diaAno <= 213 Then
            nMes = 7
        End If
        If diaAno >= 214 And diaAno <= 244 Then
            nMes = 8
        End If
        If diaAno >= 245 And diaAno <= 274 Then
            nMes = 9
        End If
        If diaAno >= 275 And diaAno <= 305 Then
            nMes = 10
        End If
        If diaAno >= 306 And diaAno <= 335 Then
            nMes = 11
        End If
        If diaAno >= 336 And diaAno <= 366 Then
            nMes = 12
        End If
        GoTo mesact
prob6:
        ' Days in the nMes months already past, plus 1 in a leap year once February is among them:
        ' nMes 2 gives 59, or 60 in a leap year.
        If nMes = 1 Then
            Dmes = 31
        End If
        If nMes = 2 Then
            Dmes = 59
        End If
        If nMes = 3 Then
            Dmes = 90
        End If
        If nMes = 4 Then
            Dmes = 120
        End If
        If nMes = 5 Then
            Dmes = 151
        End If
        If nMes = 6 Then
            Dmes = 181
        End If
        If nMes = 7 Then
            Dmes = 212
        End If
        If nMes = 8 Then
            Dmes = 243
        End If
        If nMes = 9 Then
            Dmes = 273
        End If
        If nMes = 10 Then
            Dmes = 304
        End If
        If nMes = 11 Then
            Dmes = 334
        End If
        If nMes = 12 Then
            Dmes = 365
        End If
        If nMes = 0 Then
            Dmes = 0
        End If
        If H1 = 1 And nMes > 1 Then
            Dmes = Dmes + 1
        End If
        GoTo prob4
    End Sub

    ''' <summary>
    ''' Writes 2 to RECORD1 so imprimir draws on the page, shows a preview, and prints the same
    ''' document if the print dialog is confirmed.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)

        Dim dialog As New PrintDialog

        If prtSettings Is Nothing Then
            'If settings object does not exist then instantiate a new settings object.
            'Without this modification, the program crashes when selecting the print
            'option from the preview screen.
            prtSettings = New PrinterSettings

        End If

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler Me.prtDoc.PrintPage, AddressOf imprimir
        End If

        ' R, HO and HN go back to 0 before each pass, because every pass moves them from page to
        ' page.
        R = 0
        HO = 0
        HN = 0

        prtDoc.PrinterSettings = prtSettings

        Dim ppd As New PrintPreviewDialog

        ppd.Document = prtDoc
        ppd.StartPosition = FormStartPosition.CenterScreen
        ppd.WindowState = FormWindowState.Maximized
        ppd.PrintPreviewControl.Zoom = 1
        ppd.Text = "Previo de Impresion"
        ' The preview calls imprimir once per page and leaves the counters advanced, hence the
        ' second reset below.
        ppd.ShowDialog()

        If prtSettings Is Nothing Then
            'If settings object does not exist then instantiate a new settings object.
            'Without this modification, the program crashes when selecting the print
            'option from the preview screen.
            prtSettings = New PrinterSettings

        End If


        With dialog
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            'Page printing ranges
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True

            'Point Printer Settings 
            .PrinterSettings = prtSettings
            'Try to retrieve settings from printer and set them as printer settings
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'User selected OK, change the printersettings to the ones
                'in the dialog returned to us
                prtSettings = .PrinterSettings
            Else
                ' Cancelling the print dialog ends here; the preview has already run.
                Exit Sub
            End If


        End With


        'Setup printer and define printdocument if they do not exist yet
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler Me.prtDoc.PrintPage, AddressOf imprimir
        End If

        R = 0
        HO = 0
        HN = 0

        'Tell the print document to use the printersettings defined above
        prtDoc.PrinterSettings = prtSettings

        ppd.Document = prtDoc

        If prtSettings Is Nothing Then
            'If settings object does not exist then instantiate a new settings object.
            'Without this modification, the program crashes when selecting the print
            'option from the preview screen.
            prtSettings = New PrinterSettings

        End If

        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' Printing runs imprimir again from record 1 and page 1.
        prtDoc.Print()


    End Sub

    ''' <summary>
    ''' Asks for the previous period by writing 1 to RECORD4, then reruns duro37_load1, which also
    ''' reloads the colours.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose()
        duro37_load1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same as Command4_Click, but 2 asks for the next period.
    ''' </summary>
    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose()
        duro37_load1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' PrintPage handler. Each call draws one page: a header, then two lines for every active
    ''' employee in MSTNOM from record R + 1 on, only those of the department typed in Text2 if one
    ''' is, until the line count passes maxLin; the last page ends with the employee total. When L
    ''' is not 2 the rows go to List1 instead, with no paging.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As PrintPageEventArgs)
        Dim pConc As Double
        Dim tconc1 As String
        Dim AUT1 As String
        Dim PER As String
        Dim DS As Double
        Dim AUT As String
        Dim bandera, PERNOM, j As Double
        Dim G, GR As Single
        Dim TOTALDIAS, T, T1 As Double
        Dim NOM As String
        Dim lin1, lin2, lin3, maxLin, lin5, lin6, lin7, nBlancos, lin9, nMargen, nLetra As Double
        Dim L As Double
        Dim linea, d3 As Double
        Dim TD, NOM1, NOM2, NOMSIS, G1, II As String
        Dim GG, noDep, d1, d As Double
        Dim dep, d2, SEM, Interior2, P1, P, CIA, Interior, NOM2A As String
        Dim pos, largo As Double
        Dim pagina As Double

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AUT)
        FileClose(1)
        ' Any runtime error from here to the end of the method jumps to the message at label
        ' 11111, not only failures in the loop below. Once the duro372 marker is made, it goes
        ' through 11113, which first closes the files and removes the marker.
        On Error GoTo 11111
        ' Each of the five rounds writes a 5-character record to errorred and errorred1, deletes
        ' the first and renames the second onto it; if any of these steps fails, nothing is drawn
        ' and HasMorePages stays False, so printing stops.
        Dim arr11 As New String(" ", 5)
        arr11 = "Error"
        For pagina = 1 To 5
            FileOpen(1, La400.Text & "errorred" & AUT & ".txt", OpenMode.Random, , , 5)
            FilePut(1, arr11, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & AUT & ".txt", OpenMode.Random, , , 5)
            FilePut(1, arr11, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & AUT & ".txt")
            Rename(La400.Text & "errorred1" & AUT & ".txt", La400.Text & "errorred" & AUT & ".txt")
        Next
        FileClose()

        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro372" & AUT & ".txt") <> "" Then Kill(La400.Text & "duro372" & AUT & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        Exit Sub
1:
        ' Waits, with no delay or limit, until no other run holds the duro372 marker. The marker
        ' is created next and removed at label 16000, or at 11113 on an error.
        If Dir(La400.Text & "duro372" & AUT & ".txt") <> "" Then
            GoTo 1
        End If

        FileOpen(1, La400.Text & "duro372" & AUT & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        List1.Items.Clear()
        ' Buffer lengths equal the record lengths of MSTDEP (150), MSTNOM (600) and CIA (325);
        ' FileGet with a fixed-length string reads exactly that many characters.
        Dim arr2000 As New String(" ", 150)
        Dim arr30000 As New String(" ", 600)
        Dim arr8000 As New String(" ", 325)

        ' L is 2 after Command2 and 1 after Button1; only 2 draws on the page.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, L)
        FileClose(1)

        ' Values are read in file order: maxLin limits the counted lines per page, nBlancos gives
        ' the blank lines before the header, nMargen the spaces that indent every line, and nLetra
        ' 0 selects a regular font, any other value bold.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, lin1)
        Input(1, lin2)
        Input(1, lin3)
        Input(1, maxLin)
        Input(1, lin5)
        Input(1, lin6)
        Input(1, lin7)
        Input(1, nBlancos)
        Input(1, lin9)
        Input(1, nMargen)
        Interior = Space(nMargen)
        Input(1, nLetra)
        FileClose(1)

        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, NOM)
        FileClose(1)

        ' G, the fourth value, is the font size used below.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, bandera)
        Input(1, PERNOM)
        Input(1, j)
        Input(1, G)
        Input(1, GR)
        Input(1, TOTALDIAS)
        Input(1, T)
        Input(1, T1)
        FileClose(1)
        Dim yOffset As Single = e1.MarginBounds.Left
        Dim x As Single = e1.MarginBounds.Left - 100
        Dim printFont As System.Drawing.Font
        If nLetra = 0 Then
            printFont = New System.Drawing.Font(NOM, G, System.Drawing.FontStyle.Regular)
        Else
            printFont = New System.Drawing.Font(NOM, G, System.Drawing.FontStyle.Bold)
        End If
        ' Every line first moves yPos down one line height, so the first line sits two heights
        ' below the page top: with a 15-unit font, at 30.
        Dim yPos As Single = printFont.GetHeight(e1.Graphics)
        Dim Height As Single = printFont.GetHeight(e1.Graphics)
        If L = 2 Then

        End If
30:
31:
40:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AUT)
        FileClose(1)


        FileOpen(1, La400.Text & "CIA" & AUT & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, arr8000, 1, True)
        ' Only the first 255 characters of record 1 are kept; the header prints the first 45 of
        ' them.
        CIA = Strings.Left(arr8000, 255)
        FileClose(1)

        FileOpen(1, La400.Text & "PERIOD" & AUT & ".TXT", OpenMode.Input)
        Input(1, DS)
        FileClose(1)
        ' d3 counts this page's lines from 1; only the two lines per employee and the two total
        ' lines add to it, not the header.
        d3 = 1

51:
        ' DS, the start weekday, rotates the day headings so the first column matches the period
        ' start; DS 1 begins with LUN.
        If DS = 0 Then
            PER = " DOM LUN MAR MIE JUE VIE SAB"
        End If
52:
        If DS = 1 Then
            PER = " LUN MAR MIE JUE VIE SAB DOM"
        End If
53:
        If DS = 2 Then
            PER = " MAR MIE JUE VIE SAB DOM LUN"
        End If
54:
        If DS = 3 Then
            PER = " MIE JUE VIE SAB DOM LUN MAR"
        End If
55:
        If DS = 4 Then
            PER = " JUE VIE SAB DOM LUN MAR MIE"
        End If
56:
        If DS = 5 Then
            PER = " VIE SAB DOM LUN MAR MIE JUE"
        End If
57:
        If DS = 6 Then
            PER = " SAB DOM LUN MAR MIE JUE VIE"
        End If
58:
        P = "     TOTAL     "
        P1 = New String("=", 133)
        Interior2 = New String("-", 90)
81:
        FileOpen(2, La400.Text & "MSTDEP" & AUT & ".TXT", OpenMode.Random, , , 150)
        ' HO is the page number: it rises once per call, so each page gets the next number.
        HO += 1 '---- 150 largo del archivo mstpag----///
        SEM = Text1.Text
        d2 = Text2.Text
140:
        ' A blank Text2 lists every department; otherwise the code is padded to two digits and
        ' only its last two characters are kept, so 5 becomes 05 and 123 becomes 23.
        If d2 = "" Then
            GoTo 200
        End If
150:
        d2 = Strings.Right("00" & d2, 2)
160:
        dep = d2
        ' d1 chooses where the lookup at 410 returns: 1 to 170 to check the filter, 2 to 311 for
        ' an employee.
        d = 1
        d1 = 1
        GoTo 410
170:
        ' An unknown department ends the page here, before MSTNOM is opened.
        If noDep = 1 Then
            noDep = 0
            MsgBox("El Departamento no Existe.")
            GoTo 15000
        End If
200:
        FileOpen(1, La400.Text & "MSTNOM" & AUT & ".TXT", OpenMode.Random, , , 600)
        ' R steps past the record last handled, 0 to 1 on the first page, so a new page resumes
        ' after the last employee of the page before.
        R += 1 '#### 600 largo del archivo mstnom####
        ' An empty MSTNOM skips the header and goes straight to the cleanup at 16000.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = (LOF(1) / 600)
        ProgressBar1.Visible = True
210:
        ' GG 1 makes the header code return to 220 and start the record loop.
        GG = 1
        GoTo 500
220:
        II = "##,###,###.##"
        G1 = " #########"
240:
        If R > (LOF(1) / 600) Then
            GoTo 400
        End If
250:
        FileGet(1, arr30000, R, True)
300:
        ' Character 5 holds the status letter and characters 142 to 143 the department code.
        AUT1 = Mid(arr30000, 5, 1)
        dep = Mid(arr30000, 142, 2)
310:
        d = 1
        d1 = 2
        GoTo 410
311:
        NOMSIS = tconc1
320:
        If d2 = "" Then
            GoTo 340
        End If
330:
        ' With a filter, employees of other departments are passed over.
        If dep <> d2 Then
            GoTo 390
        End If
340:
        If AUT1 = "I" Then 'NO DADO DE BAJA POR CAMBIO DE CIA.
            GoTo 390
        End If
350:
        ' The name is built from characters 6 to 27 and 127 to 141, with each $ shown as a space.
        NOM2A = Mid(arr30000, 6, 22) & Mid(arr30000, 127, 15)
        largo = Len(NOM2A)
        For pos = 1 To largo
            If Mid(NOM2A, pos, 1) = "$" Then
                Mid(NOM2A, pos, 1) = " "
            End If
        Next
        NOM = Mid(arr30000, 1, 4)
        NOM2 = NOM2A
        ' NOM1 joins characters 28 to 37 and 124 to 126 and is shown as 4, 6 and 3 characters
        ' split by hyphens, so ABCD123456XYZ shows as ABCD-123456-XYZ. NOM held the font name
        ' until here; the font was already built from it.
        NOM1 = Mid(arr30000, 28, 10) & Mid(arr30000, 124, 3)
        TD = Mid(arr30000, 38, 11)

        If L = 2 Then

        Else
            ' In list mode both lines go to List1 and the loop moves on without any page check.
            List1.Items.Add(Strings.Left(arr30000, 4) & " " & NOM2 & "|              |   |   |   |   |   |   |   |         |         |        |        |        |")
            List1.Items.Add(Space(5) & Mid(NOM1, 1, 4) & "-" & Mid(NOM1, 5, 6) & "-" & Strings.Right(NOM1, 3) & "  " & TD & Space(10) & Interior2)
            HN += 1
            GoTo 390
        End If
375:
        yPos += Height
        e1.Graphics.DrawString(Interior & Strings.Left(arr30000, 4) & " " & NOM2 & "|              |   |   |   |   |   |   |   |         |         |        |        |        |", printFont, System.Drawing.Brushes.Black, x, yPos)
380:
        yPos += Height
        e1.Graphics.DrawString(Interior & Space(5) & Mid(NOM1, 1, 4) & "-" & Mid(NOM1, 5, 6) & "-" & Strings.Right(NOM1, 3) & "  " & TD & Space(10) & Interior2, printFont, System.Drawing.Brushes.Black, x, yPos)
        HN += 1
        ' Each employee adds 2 to d3, then 600 decides whether a new page is needed.
        d3 += 2
        pConc = 1
        GoTo 600
390:
        ProgressBar1.Value = R
        R += 1
        GoTo 240
400:
        If L = 2 Then

        Else
            List1.Items.Add(Space(80))
            List1.Items.Add("NO.EMPLEADOS = " & Str(HN))
            GoTo 402
        End If
401:
        yPos += Height
        e1.Graphics.DrawString(Interior & " ", printFont, System.Drawing.Brushes.Black, x, yPos)
403:
        yPos += Height
        e1.Graphics.DrawString(Interior & "NO.EMPLEADOS = " & Str(HN), printFont, System.Drawing.Brushes.Black, x, yPos)
        ' The totals also pass through 600, but R is past the record count by then, so no new page
        ' starts and the total lines may go beyond maxLin.
        d3 += 2
        pConc = 2
        GoTo 600
402:
        If L = 2 Then
            FileClose()
            GoTo 15000
        End If
        FileClose()
        GoTo 15000
410:
        ' Scans MSTDEP from record d for the first record whose characters 4 to 5 equal dep and
        ' takes its characters 12 to 31 as the department name tconc1. Running out of records sets
        ' noDep and leaves tconc1 as it was, so an employee with no matching department shows the
        ' last name found.
        If d > LOF(2) / 150 Then
            noDep = 1
        Else
420:
            FileGet(2, arr2000, d, True)
421:
            If Mid(arr2000, 4, 2) <> dep Then
                GoTo 445
            End If
430:
            tconc1 = Mid(arr2000, 12, 20)
440:
            noDep = 0
        End If
441:
        If d1 = 1 Then
            GoTo 170
        End If
        If d1 = 2 Then
            GoTo 311
        End If
445:
        d += 1
        GoTo 410
500:
        ' List mode puts the header into the labels; print mode draws nBlancos blank lines,
        ' company name and page number, department title, period, and the column heading between
        ' two rules of =. Without a filter tconc1 is still unset on each page, so the title ends
        ' after DE.
        If L = 2 Then

        Else
            label7.Text = "LISTA DE ASISTENCIA DE " & tconc1
            Label8.Text = "SEMANA DEL " & SEM
            Label9.Text = "NO.EMP    N O M B R E                     " & P & PER
            GoTo 540
        End If
501:
        For linea = 1 To nBlancos
            yPos += Height
            e1.Graphics.DrawString(Interior & " ", printFont, System.Drawing.Brushes.Black, x, yPos)
        Next
        yPos += Height
        e1.Graphics.DrawString(Interior & Strings.Left(CIA, 45) & Space(20) & "HOJA NO.= " & Str(HO), printFont, System.Drawing.Brushes.Black, x, yPos)
507:
        yPos += Height
        e1.Graphics.DrawString(Interior & "LISTA DE ASISTENCIA DE " & tconc1, printFont, System.Drawing.Brushes.Black, x, yPos)
510:
        yPos += Height
        e1.Graphics.DrawString(Interior & "SEMANA DEL " & SEM, printFont, System.Drawing.Brushes.Black, x, yPos)
511:
        yPos += Height
        e1.Graphics.DrawString(Interior & P1, printFont, System.Drawing.Brushes.Black, x, yPos)
520:
        yPos += Height
        e1.Graphics.DrawString(Interior & "NO.EMP    N O M B R E                     " & P & PER, printFont, System.Drawing.Brushes.Black, x, yPos)
530:
        yPos += Height
        e1.Graphics.DrawString(Interior & P1, printFont, System.Drawing.Brushes.Black, x, yPos)
540:
        ' GG picks where the header returns; only 1 is set in this method.
        If GG = 1 Then
            GoTo 220
        End If
        If GG = 2 Then
            GoTo 502
        End If
600:
        ' A new page is requested once d3 exceeds maxLin, unless the record just handled is the
        ' last; with maxLin 50 the break comes after 25 employees, at d3 51. The exit through
        ' 15000 closes the files and removes the marker before the next PrintPage call.
        If d3 > maxLin And R < LOF(1) / 600 Then
            e1.HasMorePages = True
            GoTo 15000
        End If
502:
        ' pConc returns to 390 for the next employee, or to 402 after the totals.
        If pConc = 1 Then
            GoTo 390
        End If
        If pConc = 2 Then
            GoTo 402
        End If
15000:
        ' Every exit ends at 16000, which hides the progress bar and deletes the duro372 marker if
        ' it is there.
        FileClose()
16000:
        List1.Focus()
        ProgressBar1.Visible = False

        If Dir(La400.Text & "duro372" & AUT & ".txt") <> "" Then
            Kill(La400.Text & "duro372" & AUT & ".txt")
        End If
11112:
    End Sub

    ''' <summary>
    ''' Enter moves the focus to Text2; the key itself is passed on unchanged.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves the focus to the Command2 button.
    ''' </summary>
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Command2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up arrow (38) selects all of Text1 and down arrow (40) all of Text2; Page Up (33) and Page
    ''' Down (34) run Command4 and Command5 to move to the previous or next period.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 33 Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = 34 Then
            Call COMMAND5_Click(Command5, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Same arrow handling as Text1_KeyUp, without the period keys.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If

    End Sub

    ''' <summary>
    ''' Splits day serial DT into whole weeks and a weekday, giving all results through ByRef
    ''' arguments: C the week count, D the serial where that week begins, E the remainder 0 to 6
    ''' with 0 Sunday, DIS the day name and s 8 plus 10 times E. For 738974, C is 105567, D 738969,
    ''' E 5, VIERNES, s 58.
    ''' </summary>
    Function DIASEM(ByRef C As Double, ByRef DT As Double, ByRef D As Double, ByRef E As Double, ByRef DIS As String, ByRef s As Double)

        C = Int(DT / 7)
        D = C * 7
        E = Int(DT - D)


        If E = 0 Then
            DIS = "DOMINGO"
            s = 8
        End If
        If E = 1 Then
            DIS = "LUNES"
            s = 18
        End If
        If E = 2 Then
            DIS = "MARTES"
            s = 28
        End If
        If E = 3 Then
            DIS = "MIERCOLES"
            s = 38
        End If
        If E = 4 Then
            DIS = "JUEVES"
            s = 48
        End If
        If E = 5 Then
            DIS = "VIERNES"
            s = 58
        End If
        If E = 6 Then
            DIS = "SABADO"
            s = 68
        End If

    End Function


    ''' <summary>
    ''' Writes 1 to RECORD1 so imprimir1 fills List1, resets the shared counters and builds the list
    ''' in one call.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)

        R = 0
        HO = 0
        HN = 0

        imprimir1()
    End Sub

    ''' <summary>
    ''' Same record loop as imprimir without drawing or paging, so one call walks every MSTNOM
    ''' record. It holds its own duro371 marker and waits only on that one, not on the duro372
    ''' marker of a print run.
    ''' </summary>
    Private Sub imprimir1()
        Dim pConc As Double
        Dim tconc1 As String
        Dim AUT1 As String
        Dim PER As String
        Dim DS As Double
        Dim AUT As String
        Dim bandera, PERNOM, j As Double
        Dim G, GR As Single
        Dim TOTALDIAS, T, T1 As Double
        Dim NOM As String
        Dim lin1, lin2, lin3, maxLin, lin5, lin6, lin7, nBlancos, lin9, nMargen, nLetra As Double
        Dim L As Double
        Dim d3 As Double
        Dim TD, NOM1, NOM2, NOMSIS, G1, II As String
        Dim GG, noDep, d1, d As Double
        Dim dep, d2, SEM, Interior2, P1, P, CIA, Interior, NOM2A As String
        Dim pos, largo As Double
        Dim pagina As Double

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AUT)
        FileClose(1)
        ' Any runtime error from here to the end of the method jumps to the message at label
        ' 11111. Once the duro371 marker is made, it goes through 11113, which first closes the
        ' files and removes the marker.
        On Error GoTo 11111
        Dim arr11 As New String(" ", 5)
        arr11 = "Error"
        ' The same five write, delete and rename rounds as in imprimir; any failure ends at the
        ' busy message.
        For pagina = 1 To 5
            FileOpen(1, La400.Text & "errorred" & AUT & ".txt", OpenMode.Random, , , 5)
            FilePut(1, arr11, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & AUT & ".txt", OpenMode.Random, , , 5)
            FilePut(1, arr11, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & AUT & ".txt")
            Rename(La400.Text & "errorred1" & AUT & ".txt", La400.Text & "errorred" & AUT & ".txt")
        Next
        FileClose()

        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro371" & AUT & ".txt") <> "" Then Kill(La400.Text & "duro371" & AUT & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        Exit Sub
1:
        ' Waits, with no delay or limit, until no other run holds the duro371 marker, which is
        ' removed at label 16000, or at 11113 on an error.
        If Dir(La400.Text & "duro371" & AUT & ".txt") <> "" Then
            GoTo 1
        End If

        FileOpen(1, La400.Text & "duro371" & AUT & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        List1.Items.Clear()
        Dim arr2000 As New String(" ", 150)
        Dim arr30000 As New String(" ", 600)
        Dim arr8000 As New String(" ", 325)

        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, L)
        FileClose(1)

        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, lin1)
        Input(1, lin2)
        Input(1, lin3)
        Input(1, maxLin)
        Input(1, lin5)
        Input(1, lin6)
        Input(1, lin7)
        Input(1, nBlancos)
        Input(1, lin9)
        Input(1, nMargen)
        Interior = Space(nMargen)
        Input(1, nLetra)
        FileClose(1)

        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, NOM)
        FileClose(1)

        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, bandera)
        Input(1, PERNOM)
        Input(1, j)
        Input(1, G)
        Input(1, GR)
        Input(1, TOTALDIAS)
        Input(1, T)
        Input(1, T1)
        FileClose(1)
        If L = 2 Then

        End If
30:
31:
40:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AUT)
        FileClose(1)


        FileOpen(1, La400.Text & "CIA" & AUT & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, arr8000, 1, True)
        CIA = Strings.Left(arr8000, 255)
        FileClose(1)

        FileOpen(1, La400.Text & "PERIOD" & AUT & ".TXT", OpenMode.Input)
        Input(1, DS)
        FileClose(1)
        d3 = 1

51:
        If DS = 0 Then
            PER = " DOM LUN MAR MIE JUE VIE SAB"
        End If
52:
        If DS = 1 Then
            PER = " LUN MAR MIE JUE VIE SAB DOM"
        End If
53:
        If DS = 2 Then
            PER = " MAR MIE JUE VIE SAB DOM LUN"
        End If
54:
        If DS = 3 Then
            PER = " MIE JUE VIE SAB DOM LUN MAR"
        End If
55:
        If DS = 4 Then
            PER = " JUE VIE SAB DOM LUN MAR MIE"
        End If
56:
        If DS = 5 Then
            PER = " VIE SAB DOM LUN MAR MIE JUE"
        End If
57:
        If DS = 6 Then
            PER = " SAB DOM LUN MAR MIE JUE VIE"
        End If
58:
        P = "     TOTAL     "
        P1 = New String("=", 133)
        Interior2 = New String("-", 90)
81:
        FileOpen(2, La400.Text & "MSTDEP" & AUT & ".TXT", OpenMode.Random, , , 150)
        HO += 1 '---- 150 largo del archivo mstpag----///
        SEM = Text1.Text
        d2 = Text2.Text
140:
        If d2 = "" Then
            GoTo 200
        End If
150:
        d2 = Strings.Right("00" & d2, 2)
160:
        dep = d2
        d = 1
        d1 = 1
        GoTo 410
170:
        If noDep = 1 Then
            noDep = 0
            MsgBox("El Departamento no Existe.")
            GoTo 15000
        End If
200:
        ' R, reset by Button1, steps to 1, so the list starts at the first record.
        FileOpen(1, La400.Text & "MSTNOM" & AUT & ".TXT", OpenMode.Random, , , 600)
        R += 1 '#### 600 largo del archivo mstnom####
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = (LOF(1) / 600)
        ProgressBar1.Visible = True
210:
        GG = 1
        GoTo 500
220:
        II = "##,###,###.##"
        G1 = " #########"
240:
        If R > (LOF(1) / 600) Then
            GoTo 400
        End If
250:
        FileGet(1, arr30000, R, True)
300:
        AUT1 = Mid(arr30000, 5, 1)
        dep = Mid(arr30000, 142, 2)
310:
        d = 1
        d1 = 2
        GoTo 410
311:
        NOMSIS = tconc1
320:
        If d2 = "" Then
            GoTo 340
        End If
330:
        If dep <> d2 Then
            GoTo 390
        End If
340:
        If AUT1 = "I" Then 'NO DADO DE BAJA POR CAMBIO DE CIA.
            GoTo 390
        End If
350:
        NOM2A = Mid(arr30000, 6, 22) & Mid(arr30000, 127, 15)
        largo = Len(NOM2A)
        For pos = 1 To largo
            If Mid(NOM2A, pos, 1) = "$" Then
                Mid(NOM2A, pos, 1) = " "
            End If
        Next
        NOM = Mid(arr30000, 1, 4)
        NOM2 = NOM2A
        NOM1 = Mid(arr30000, 28, 10) & Mid(arr30000, 124, 3)
        TD = Mid(arr30000, 38, 11)

        If L = 2 Then

        Else
            List1.Items.Add(Strings.Left(arr30000, 4) & " " & NOM2 & "|              |   |   |   |   |   |   |   |         |         |        |        |        |")
            List1.Items.Add(Space(5) & Mid(NOM1, 1, 4) & "-" & Mid(NOM1, 5, 6) & "-" & Strings.Right(NOM1, 3) & "  " & TD & Space(10) & Interior2)
            HN += 1
            GoTo 390
        End If
375:
380:
        ' Reached only when L is 2: the employee is counted and control returns through 502 to the
        ' next record with nothing shown.
        HN += 1
        d3 += 2
        pConc = 1
        GoTo 600
390:
        ProgressBar1.Value = R
        R += 1
        GoTo 240
400:
        If L = 2 Then

        Else
            List1.Items.Add(Space(80))
            List1.Items.Add("NO.EMPLEADOS = " & Str(HN))
            GoTo 402
        End If
401:
403:
        ' With L 2 the totals are not shown; pConc 2 leads through 502 to 402, where the files
        ' close.
        d3 += 2
        pConc = 2
        GoTo 600
402:
        If L = 2 Then
            FileClose()
            GoTo 15000
        End If
        FileClose()
        GoTo 15000
410:
        ' Same department lookup as in imprimir, with the same return targets chosen by d1.
        If d > LOF(2) / 150 Then
            noDep = 1
        Else
420:
            FileGet(2, arr2000, d, True)
421:
            If Mid(arr2000, 4, 2) <> dep Then
                GoTo 445
            End If
430:
            tconc1 = Mid(arr2000, 12, 20)
440:
            noDep = 0
        End If
441:
        If d1 = 1 Then
            GoTo 170
        End If
        If d1 = 2 Then
            GoTo 311
        End If
445:
        d += 1
        GoTo 410
500:
        ' Only the list-mode header exists here; with L 2 control falls through the empty labels
        ' to 540.
        If L = 2 Then

        Else
            label7.Text = "LISTA DE ASISTENCIA DE " & tconc1
            Label8.Text = "SEMANA DEL " & SEM
            Label9.Text = "NO.EMP    N O M B R E                     " & P & PER
            GoTo 540
        End If
501:
507:
510:
511:
520:
530:
540:
        If GG = 1 Then
            GoTo 220
        End If
        If GG = 2 Then
            GoTo 502
        End If
600:
502:
        If pConc = 1 Then
            GoTo 390
        End If
        If pConc = 2 Then
            GoTo 402
        End If
15000:
        FileClose()
16000:
        ' Every exit ends here, hiding the progress bar and deleting the duro371 marker if it is
        ' there.
        List1.Focus()
        ProgressBar1.Visible = False

        If Dir(La400.Text & "duro371" & AUT & ".txt") <> "" Then
            Kill(La400.Text & "duro371" & AUT & ".txt")
        End If
11112:
    End Sub
End Class
