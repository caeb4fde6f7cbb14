' Computes, when F1 is pressed in Text20, the monthly tax attributable to one-time payments on top
' of a salary, and fills List1, Text20, TextBox1 and Label22 with the results. Parameters come
' from text files in the current directory and the folder in La400, including a bracket table and
' a 600-byte-record history file. Control runs through labels with GoTo: history totals are
' accumulated first, then exempt caps, then service days, then the salary is looked up in the
' bracket table twice. The two lookups are with and without the payments, and the annualized
' difference becomes the result.
Option Strict Off
Option Explicit On

Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    Public WithEvents List1 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Up arrow moves to Text19 and down arrow reselects Text20. F1 runs the whole calculation
    ''' inside one Try, whose Finally closes every open file number. With no Catch, an error such as
    ''' a missing file still leaves the handler after the files are closed.
    ''' </summary>
    Private Sub Text20_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = (eventArgs.KeyData \ &H10000)
        ' Runs on every key release, so any key, including the arrows, empties the result list
        ' before the Select.
        List1.Items.Clear()
        Dim MSU3, MSU2, MSU1, MSU As String
        Dim xsumames, xsueldof, xtotal, xplazo As Double
        Dim MCC3, MCC2, MCC1, MCC As String
        Dim xaux3, xmarg, xaux2, xaux1, xexced, xporc, xcredito, xsubsidio, xsubtab, ximpuesto, xisrtar, xmt, xmu As Double
        Dim xec, xef, xen, xuft, xeq, xisr, Zipe As Double
        Dim xtipo, xuex As String
        Dim xumst, xotros, xprima, xaguin, xajuste, xminimo, xminad, diascr, diasac, xsubemp As Double
        Dim xumd, xsinc, xums, xagutot, xumenos, ximpt, xumen, xuamis, xutotd, xutots, xumenor, xum, xsubs As Double
        Dim xuobj7, xuobj6, xuobj5, xagugrav, xuobj4, xuobj3, xexcgrav, xuobj2, xuf, xufin2, xufin1 As Double
        Dim xprest, xindgrav, xfactor, xsueldo, xpasivoant, xufac As Double
        Dim raum1, sar2, vad, vacat, xpasivor, xdiastot, xumesfin, xumesvac, xdiaano, xuuns As Double
        Dim cuno, xuuld, xuuni, xanos, xcobmean, recpa As Double
        Dim sdias, anom, xurecmean, xumca As String
        Dim xsemana, xminw, xminmes, xuobj10, largo, valor As Double
        Dim cadena As String
        Dim xuobj1, xuobj, xindemr, xuomd, xsder, xsariz, xutotc, xutotg, xutotr As Double
        Dim xusinf, xcalc, xufin, xumes, xuul, minw2, minw1, xtopes, xtopeg, xacumg, xacums, resis As Double
        Dim serPer, reanti As String
        Dim sirc5, tda, refirme, tre As String
        Dim xuent, xupos, xufin3, ult4, xufin4, ult3 As Double
        Dim sir2, ks, ks1, llave, xcen, anu, anu1, Si As String
        Dim ano22, resmean As Double
        Dim clav3, yudi, sald, yudi4 As String

        Select Case KeyCode
            Case 38 ' flecha arriba
                Text19.Focus()
                Text19.SelectionStart = 0
                Text19.SelectionLength = Len(Text19.Text)
            Case 40 ' flecha abajo
                Text20.Focus()
                Text20.SelectionStart = 0
                Text20.SelectionLength = Len(Text20.Text)
            Case 112 ' Funcion F1
                Try
                ' Fixed-length buffers matching the record sizes opened below: 48 for bracket rows
                ' and 600 for history rows, as FileGet on Random files expects.
                clav3 = New String(" "c, 48)
                yudi = New String(" "c, 48)
                sald = New String(" "c, 48)
                yudi4 = New String(" "c, 600)

                ' The single value in MCIA.TXT is a suffix that selects the per-period GRAEXE,
                ' FEDIA and NOM files read next.
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
                Input(1, serPer)
                FileClose(1)

                ' Si = "S" makes the exempt caps below be skipped, so the whole of each payment is
                ' taxable.
                FileOpen(1, La400.Text & "GRAEXE" & serPer & ".TXT", OpenMode.Input)
                Input(1, Si)
                FileClose(1)

                FileOpen(1, La400.Text & "FEDIA" & serPer & ".TXT", OpenMode.Input)
                Input(1, reanti)
                FileClose(1)

                ' The last two characters of reanti pick the year-specific MIN, TAR1, TAR2 and NOM
                ' files; minw1 scales every cap and exempt amount below.
                FileOpen(1, La400.Text & "MIN1" & Strings.Right(reanti, 2) & ".TXT", OpenMode.Input)
                Input(1, minw1)
                minw2 = minw1
                FileClose(1)

                xuul = 12 ' meses ultimos laborados
                xumes = 365

                ' TAR1 rows are four 12-character numeric fields: lower limit, upper limit, fixed
                ' amount and percent; xufin is the row to start scanning at.
                FileOpen(4, La400.Text & "TAR1" & Strings.Right(reanti, 2) & ".TXT", OpenMode.Random, , , 48)
                xufin = 1

                FileOpen(6, La400.Text & "TAR2" & Strings.Right(reanti, 2) & ".TXT", OpenMode.Random, , , 48)
                xusinf = 1

                ' NOM rows are 600 characters, with a 4-character key at column 1 and a ddmmyy
                ' date at column 12.
                FileOpen(9, La400.Text & "NOM" & Strings.Right(reanti, 2) & serPer & ".TXT", OpenMode.Random, , , 600)
                xuent = 1

                ' Entered amounts are in whole units; later steps multiply by 100 where they work
                ' in hundredths.
                xutotr = Val(Text12.Text)
                xutotg = Val(Text4.Text)
                xutotc = Val(Text7.Text)
                xsariz = Val(Text10.Text)
                xsder = Val(Text13.Text)
                xuomd = Val(Text15.Text)
                xindemr = Val(Text17.Text)

                ' History totals are needed only when one of the two capped payments (Text10,
                ' Text4) is nonzero; otherwise the search is skipped with xacums and xacumg left
                ' at zero.
                If xsariz > 0 Then
                    ' The range runs from 1 January of Text1's year to Text1 itself; e.g. Text1
                    ' "150324" gives sirc5 "010124".
                    sirc5 = "0101" & Mid(Text1.Text, 5, 2)
                    refirme = Text1.Text
                    llave = Text2.Text
                    GoTo OTRO3
                End If

                If xutotg > 0 Then
                    sirc5 = "0101" & Mid(Text1.Text, 5, 2)
                    refirme = Text1.Text
                    llave = Text2.Text
                    GoTo OTRO3
                End If

' When the history shows a record flagged "8" with an amount in column 60, the Text4 payment is
' dropped from the calculation entirely.
otro:
                If xacumg > 0 And resis = 1 Then
                    xutotg = 0
                    Text4.Text = ""
                End If
                GoTo nine

' Final display. xeq and xef are in hundredths and are rounded to units, while xuobj is already in
' units; when the bracket lookup was skipped all three stay zero.
impu:
                If xuobj < 0 Then xuobj = 0
                If xuobj1 < 0 Then xuobj1 = 0
                valor = Int(xeq + 0.5) / 100 : largo = 12 : NUMEROS(cadena, valor, largo) : MCC = cadena
                valor = Int(xef + 0.5) / 100 : largo = 12 : NUMEROS(cadena, valor, largo) : MCC1 = cadena
                valor = Int(xeq - xef + 0.5) / 100 : largo = 12 : NUMEROS(cadena, valor, largo) : MCC2 = cadena
                valor = xuobj : largo = 12 : NUMEROS(cadena, valor, largo) : MCC3 = cadena
                List1.Items.Add("IMPUESTO Sueldo + FINIQUITO    " & MCC)
                List1.Items.Add("IMPUESTO SOLO POR Sueldo       " & MCC1)
                List1.Items.Add("DIFERENCIA                     " & MCC2)
                List1.Items.Add("IMPUESTO MENSUAL X 12          " & MCC3)
                ' Text20, the field this handler listens to, is overwritten with the annualized
                ' tax difference.
                valor = xuobj : largo = 11 : NUMEROS(cadena, valor, largo) : Text20.Text = cadena
                ' resmean is the sum of every exempt portion added along the way, kept in
                ' hundredths.
                valor = resmean / 100 : largo = 11 : NUMEROS(cadena, valor, largo) : TextBox1.Text = cadena
                ' Net amount is the seven payment fields minus the two deduction fields, read back
                ' after Text20 was just rewritten.
                xuobj10 = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))
                valor = xuobj10 : largo = 11 : NUMEROS(cadena, valor, largo) : Label22.Text = cadena
                Command3.Focus()
                ' FileClose with no argument closes all open file numbers; Exit Sub inside Try
                ' still runs the Finally.
                FileClose()
                Exit Sub

' Works out days of service from the start date in Label17 to the end date in Text1, both ddmmyy
' with a two-digit year.
ya:
                xminmes = Val(Label16.Text)
                If Combo1.Text = "S" Then xminmes = Val(Label25.Text)
                If xsemana = 1 Then
                    xminw = xminmes
                Else
                    xminw = xminmes * 7 / 6
                End If

                xumca = Label17.Text
                xurecmean = Text1.Text
                ' Two-digit years 00–25 become 20xx and the rest 19xx; e.g. "010399" becomes
                ' "01031999".
                If Strings.Right(xumca, 2) <= "25" Then
                    anom = "20"
                Else
                    anom = "19"
                End If
                xumca = Strings.Left(xumca, 4) & anom & Strings.Right(xumca, 2)
                If Strings.Right(xurecmean, 2) <= "25" Then
                    anom = "20"
                Else
                    anom = "19"
                End If
                xurecmean = Strings.Left(xurecmean, 4) & anom & Strings.Right(xurecmean, 2)

                recpa = Val(Strings.Right(xumca, 4))
                xcobmean = Val(Strings.Right(xurecmean, 4))

                ' Whole calendar years strictly between the two dates; for 2020 and 2022 this is
                ' 1, and for the same year it is -1.
                xanos = xcobmean - recpa - 1
                If xanos < 0 Then
                    GoTo odate
                End If

                ' DIASMES fills xuuld and cuno for a month; the code uses xuuld - (cuno - day) as
                ' the day's ordinal in the year, and with month 12 and day 31 it gets the year's
                ' last ordinal.
                xuuni = Val(Mid(xumca, 3, 2))
                DIASMES(xuuni, xuuld, cuno)
                xuuns = xuuld - (cuno - Val(Strings.Left(xumca, 2)))

                xuuni = 12
                DIASMES(xuuni, xuuld, cuno)
                xdiaano = xuuld - (cuno - 31)

                ' Days from the start date through 31 December of the start year, inclusive.
                xumesvac = xdiaano - xuuns + 1

                xuuni = 1
                DIASMES(xuuni, xuuld, cuno)
                xuuns = xuuld - (cuno - 1)

                xuuni = Val(Mid(xurecmean, 3, 2))
                DIASMES(xuuni, xuuld, cuno)
                xdiaano = xuuld - (cuno - Val(Strings.Left(xurecmean, 2)))

                ' Days from 1 January through the end date, inclusive, in the end year.
                xumesfin = xdiaano - xuuns + 1

                xdiastot = Int(xanos * 365.25) + xumesvac + xumesfin

odate:
                ' Compares mmdd strings. E.g. start 20/05/2020 and end 15/03/2022 give "0520" >
                ' "0315", so the total is Int(1*365.25) plus both partial spans.
                If Mid(xumca, 3, 2) & Mid(xumca, 1, 2) > Mid(xurecmean, 3, 2) & Mid(xurecmean, 1, 2) Then
                    xdiastot = Int(xanos * 365.25) + xumesvac + xumesfin
                Else
                    ' The end month-day is not earlier than the start's, so xanos+1 full years are
                    ' counted and odate1 adds the span between the two dates' ordinals. E.g.
                    ' 15/03/2020 to 20/05/2022 gives 730 plus that span.
                    xdiastot = Int((xanos + 1) * 365.25)
                    GoTo odate1
                End If

                xpasivor = xdiastot
                vacat = xpasivor / 365
                sdias = Str(xpasivor)
                ' Vacaciones receives the service in years and fills vad, which later multiplies
                ' the premium term; one is then taken off vad whenever any days were counted.
                Vacaciones(vacat, vad, sar2, raum1)
                xufac = xumesvac + xumesfin
                If xpasivor > 0 Then vad = vad - 1
                ' Beyond a year, only the partial-year days are kept in xpasivor, which caps the
                ' proportional term in sigue.
                If xpasivor > 365 Then xpasivor = xufac
                GoTo poda

odate1:
                xuuni = Val(Mid(xumca, 3, 2))
                DIASMES(xuuni, xuuld, cuno)
                xuuns = xuuld - (cuno - Val(Strings.Left(xumca, 2)))

                xuuni = Val(Mid(xurecmean, 3, 2))
                DIASMES(xuuni, xuuld, cuno)
                xdiaano = xuuld - (cuno - Val(Strings.Left(xurecmean, 2)))

                ' Adds the inclusive span from the start date's day ordinal to the end date's onto
                ' the whole years already counted.
                xpasivor = xdiastot + (xdiaano - xuuns + 1)
                xpasivoant = xpasivor
                sdias = Str(xpasivor)
                vacat = xpasivor / 365
                Vacaciones(vacat, vad, sar2, raum1)
                xufac = xdiaano - xuuns + 1
                If xpasivor > 0 Then vad = vad - 1
                If xpasivor > 365 Then xpasivor = xufac

poda:
                GoTo sigue

nine:
                ' Daily salary, from Label25 instead of Label14 when Combo1 is "S", converted to
                ' hundredths.
                xsueldo = Val(Label14.Text) * 100
                If Combo1.Text = "S" Then xsueldo = Val(Label25.Text) * 100
                xfactor = 0
                xindgrav = 0
                xprest = 0
                xufin1 = 0
                xuobj = 0
                xufin2 = 0
                xuf = 0
                xuobj2 = 0
                xexcgrav = 0
                xuobj3 = 0
                xuobj4 = 0
                xagugrav = 0
                xuobj5 = 0
                xuobj6 = 0
                xuobj7 = 0
                xuobj4 = 0
                xsubs = 0
                xum = 0
                xumenor = 0
                xutots = 0
                xutotd = 0
                xuamis = 0
                xexcgrav = 0
                xuobj5 = 0
                xumen = 0
                ximpt = 0
                xuobj6 = 0
                xumenos = 0
                xagugrav = 0
                xagutot = 0
                xuobj4 = 0
                xums = 0
                xuobj3 = 0
                xsinc = 0
                xumd = 0
                xuobj2 = 0
                xexcgrav = 0
                xuobj3 = 0
                xuobj4 = 0
                xagugrav = 0
                xuobj5 = 0
                xuobj6 = 0
                xuamis = 0
                xuobj7 = 0
                xumen = 0
                ximpt = 0
                xsubs = 0
                xsubemp = 0

                diasac = diasac + diascr
                ' Threshold in hundredths: if the combined monthly base stays below it, no tax is
                ' computed.
                xminimo = minw1 * 30.4 + xminad
                If Si = "S" Then
                    If xutotg > 0 Then
                        xagugrav = xutotg * 100
                        xagutot = xagugrav
                        xagugrav = xagugrav / 12
                    End If
                Else
                    ' Cap for the Text4 payment: 30 times minw1, less what the history already
                    ' used, floored at zero. The exempt part is the smaller of cap and payment,
                    ' and the taxable rest is spread over 12. E.g. minw1 5000 and xacumg 30000
                    ' give cap 120000; a payment of 500 (50000) is fully exempt.
                    xtopeg = minw1 * 30 - xacumg
                    If xtopeg < 0 Then xtopeg = 0
                    If xtopeg > xutotg * 100 Then
                        resmean = resmean + xutotg * 100
                    Else
                        resmean = resmean + xtopeg
                    End If
                    If xutotg > 0 Then
                        xagugrav = xutotg * 100 - xtopeg
                        xagutot = xagugrav
                        xagugrav = xagugrav / 12
                    End If
                End If

                If Si = "S" Then
                    xexcgrav = xsariz * 100
                Else
                    ' Same scheme for the Text10 payment with a cap of 15 times minw1; a negative
                    ' taxable remainder is floored at zero.
                    xtopes = minw1 * 15 - xacums
                    If xtopes < 0 Then xtopes = 0
                    If xtopes > xsariz * 100 Then
                        resmean = resmean + xsariz * 100
                    Else
                        resmean = resmean + xtopes
                    End If
                    If xsariz > 0 Then xexcgrav = xsariz * 100 - xtopes
                    If xexcgrav <= 0 Then xexcgrav = 0
                    If xagutot < 1 Then xagutot = 0
                End If
                xajuste = 0
                GoTo ya

sigue:
                ' The proportional term counts 365 days once service passes 182 days; otherwise
                ' the actual days.
                If xpasivor > 182 Then
                    ano22 = 365
                Else
                    ano22 = xpasivor
                End If
                ' The factor equals 90/365. With ano22 100 and minw1 5000 this gives Int(123287.67
                ' + 0.5) / 100 = 1232.88.
                xfactor = 0.2465753424657534
                xaguin = Int(xfactor * ano22 * minw1 + 0.5) / 100
                ' Premium term: vad times 90 times minw1, rounded and brought back to units;
                ' xprest is the amount exempted from the three Text13/Text15/Text17 payments.
                xprima = Int(vad * 90 * minw1 + 0.5) / 100
                xprest = xaguin + xprima

                ' Under Si = "S" the three payments are fully taxable; otherwise xprest is
                ' subtracted (floored at zero) and the exempt part, capped at the payments, goes
                ' to resmean.
                If Si = "S" Then
                    xindgrav = (xsder + xuomd + xindemr) * 100 / 100
                Else
                    If xsder + xuomd + xindemr > 0 Then xindgrav = ((xsder + xuomd + xindemr) * 100 - xprest * 100) / 100
                    If xindgrav <= 0 Then xindgrav = 0
                    If xprest > xsder + xuomd + xindemr Then
                        resmean = resmean + (xsder + xuomd + xindemr) * 100
                    Else
                        resmean = resmean + xprest * 100
                    End If
                End If

                ' Monthly salary in units; e.g. Label14 300 gives xsueldo 30000, then 30000*365/12
                ' = 912500, which rounds and divides to 9125.
                xplazo = Int(xsueldo * 365 / 12 + 0.5) / 100
                ' Mixes units: the two capped parts are stored in hundredths and divided back,
                ' while the other terms are already units.
                xtotal = xagutot / 100 + xexcgrav / 100 + xutotc + xutotr + xindgrav + xotros
                xsueldof = xtotal / 12
                xsumames = xplazo + xsueldof
                valor = xplazo : largo = 12 : NUMEROS(cadena, valor, largo) : MSU = cadena
                valor = xtotal : largo = 12 : NUMEROS(cadena, valor, largo) : MSU1 = cadena
                valor = xsueldof : largo = 12 : NUMEROS(cadena, valor, largo) : MSU2 = cadena
                valor = xsumames : largo = 12 : NUMEROS(cadena, valor, largo) : MSU3 = cadena
                List1.Items.Add("Sueldo MENSUAL                 " & MSU)
                List1.Items.Add("FINIQUITO                      " & MSU1)
                List1.Items.Add("FINIQUITO /12                  " & MSU2)
                List1.Items.Add("Sueldo + FINIQUITO MENSUAL     " & MSU3)
                If xindgrav <= 0 Then xindgrav = 0

                ' Monthly base in hundredths: salary plus one-twelfth of every taxable payment; it
                ' is the value looked up in the bracket table first.
                xumst = xsueldo * 365 / 12 + (xindgrav + xotros) * 100 / 12 + (xagutot + xexcgrav) / 12 + xutotc * 100 / 12 + xutotr * 100 / 12
                ' Below the minimum threshold, zero or with xuex "A", the lookups are skipped and
                ' the display shows zeros.
                If xumst < xminimo Then
                    xufin = 1
                    GoTo impu
                End If
                If xumst < 1 Then
                    xufin = 1
                    GoTo impu
                End If
                If xuex = "A" Then
                    xufin = 1
                    GoTo impu
                End If

                ' Zipe records which lookup is running so ULA1 can return to avila3 after the
                ' first and avila4 after the second.
                Zipe = 1
                GoTo ULA3

' First result stored; the base is reset to salary alone (xumes/xuul = 365/12) for the second
' lookup.
avila3:
                xeq = xisr
                If xeq <= 0 Then xeq = 0
                xen = xuft
                xumst = xsueldo * xumes / xuul
                Zipe = 2
                GoTo ULA3

avila4:
                xef = xisr
                If xef <= 0 Then xef = 0
                xec = xuft
                ' Difference between the two monthly taxes, converted to units and multiplied by
                ' 12; xuobj1 does the same for the subsidy values.
                xuobj = (xeq - xef) / 100 * 12
                xuobj1 = (xen - xec) / 100 * 12
                GoTo impu

' Linear scan from row xufin. A row whose limits bracket xumst is used. Past the last row, the
' last row is taken without a range check. An empty file leaves xmu and xmt unchanged.
ULA3:
                If LOF(4) / 48 <> 0 Then
                    If xufin > LOF(4) / 48 Then
                        FileGet(4, clav3, LOF(4) / 48, True)
                    Else
                        FileGet(4, clav3, xufin, True)
                        ' Limits are stored in units and compared in hundredths; a mismatch
                        ' advances xufin through ULA2 and rereads.
                        If xumst < Val(Strings.Left(clav3, 12)) * 100 Then GoTo ULA2
                        If Int(xumst) > Val(Mid(clav3, 13, 12)) * 100 Then GoTo ULA2
                    End If
                    xmu = Val(Mid(clav3, 1, 12)) * 100
                    xmt = Val(Mid(clav3, 25, 12)) * 100
                End If
                GoTo MOAN

' xufin is reset to 1 so the second lookup rescans the table from the top.
avila5:
                If xtipo = "G" Then
                    ximpt = xisrtar
                    xufin = 1
                    GoTo ULA1
                End If
                ximpuesto = xisrtar
                xsubsidio = xsubtab
                xufin = 1
                GoTo avila7

' xsubemp is always zero here, so xisr equals the bracket tax.
avila6:
                xsubemp = 0
                xsubs = xsubsidio
                xuft = xsubsidio
                xcredito = xsubemp
                xisr = ximpuesto - xcredito
                ximpt = ximpuesto - xcredito
                xcalc = 1

ULA1:
                If Zipe = 1 Then GoTo avila3
                If Zipe = 2 Then GoTo avila4

ULA2:
                xufin = xufin + 1
                GoTo ULA3

MOAN:
                GoTo OTRO4

' Tax is the fixed amount plus percent of the excess over the lower limit. E.g. base 150000, lower
' 1000 (100000), fixed 50 (5000), percent 10 (1000): excess 50000 gives Int(5000), so the tax is
' 10000, which is 100.00.
ULA4:
                xporc = Val(Mid(clav3, 37, 12)) * 100
                xexced = xumst - xmu
                xmarg = Int(xexced * (xporc / 10000))
                xisrtar = Int(xmarg) + xmt
                GoTo avila5

OTRO4:
                xaux1 = 0
                xaux2 = 0
                xcalc = 1
                GoTo ULA4

avila7:
                xaux3 = 0
                xusinf = 1
                GoTo avila6

' Binary search of NOM by its 4-character key. It starts at the last row and moves by half the
' previous step, with ult3 and ult4 both halving each pass.
OTRO3:
                xuent = LOF(9) / 600
                xupos = LOF(9) / 600
                xufin3 = Int(xupos)
                xufin4 = xupos - xufin3 + 1
                ult3 = xuent
                ult4 = xupos
                ' An empty NOM file leaves the totals at zero and goes straight on.
                If LOF(9) / 600 = 0 Then GoTo vienen
LOW:
                If xuent < 1 Then xuent = 1
                If xuent > LOF(9) / 600 Then xuent = LOF(9) / 600
                FileGet(9, yudi4, xuent, True) ' lectura de record
                ' The search ends when the step falls below 0.01 or an exact key match is read.
                If ult4 < 0.01 Then GoTo vienen
                ult3 = ult3 / 2
                ult4 = ult4 / 2
                xcen = Mid(yudi4, 1, 4)
                If xcen = llave Then GoTo leer
                If xcen > llave Then
                    xuent = xuent - ult3
                    xupos = xupos - ult4
                    xuent = Int(xupos)
                    xufin3 = Int(xupos)
                    xufin4 = xupos - xufin3 + 1
                    GoTo LOW
                Else
                    If xcen < llave Then
                        xuent = xuent + ult3
                        xupos = xupos + ult4
                        xuent = Int(xupos)
                        xufin3 = Int(xupos)
                        xufin4 = xupos - xufin3 + 1
                        GoTo LOW
                    Else
                        GoTo leer
                    End If
                End If

' After a hit, steps backward until a row with a smaller key (or row 1) so the forward scan starts
' before the first matching row.
leer:
                If xuent <= 0 Then
                    xuent = 1
                    GoTo adelante
                End If
                If xuent > LOF(9) / 600 Then GoTo vienen
                FileGet(9, yudi4, xuent, True) ' lectura de record
                sir2 = yudi4
                xcen = Mid(sir2, 1, 4)
                If xcen < llave Then GoTo adelante
                xuent = xuent - 1
                GoTo leer

' Forward scan: rows with smaller keys are skipped, the first larger key or the end of the file
' stops it, and matching rows are checked for date.
adelante:
                If xuent > LOF(9) / 600 Then GoTo vienen
                FileGet(9, yudi4, xuent, True) ' lectura de record
                sir2 = yudi4
                xcen = Mid(sir2, 1, 4)
                If xcen > llave Then GoTo vienen
                If xcen <> llave Then GoTo MEJ3

                ' Row dates (ddmmyy) and both range ends are rebuilt as yyyymmdd so plain string
                ' comparison orders them; e.g. "050224" becomes "20240205".
                ks = Mid(sir2, 12, 6)
                ks1 = Mid(ks, 5, 2) & Mid(ks, 3, 2) & Mid(ks, 1, 2)
                If Mid(ks1, 1, 2) >= "00" And Mid(ks1, 1, 2) <= "25" Then
                    anom = "20"
                Else
                    anom = "19"
                End If
                ks1 = anom & ks1

                tda = Mid(sirc5, 5, 2) & Mid(sirc5, 3, 2) & Mid(sirc5, 1, 2)
                If Mid(tda, 1, 2) >= "00" And Mid(tda, 1, 2) <= "25" Then
                    anu = "20"
                Else
                    anu = "19"
                End If
                tda = anu & tda

                tre = Mid(refirme, 5, 2) & Mid(refirme, 3, 2) & Mid(refirme, 1, 2)
                If Mid(tre, 1, 2) >= "00" And Mid(tre, 1, 2) <= "25" Then
                    anu1 = "20"
                Else
                    anu1 = "19"
                End If
                tre = anu1 & tre

                If ks1 >= tda And ks1 <= tre Then

                Else
                    GoTo MEJ3
                End If

                ' Columns 96 and 60 hold 11-character amounts, added in hundredths to the history
                ' totals that reduce the two caps.
                If Val(Mid(sir2, 96, 11)) > 0 Then xacums = xacums + Val(Mid(sir2, 96, 11)) * 100
                If Val(Mid(sir2, 60, 11)) > 0 Then xacumg = xacumg + Val(Mid(sir2, 60, 11)) * 100
                ' A "8" at column 500 with a positive column-60 amount sets resis, which later
                ' drops Text4's payment.
                If Val(Mid(sir2, 60, 11)) > 0 And Mid(sir2, 500, 1) = "8" Then resis = 1
MEJ3:
                xuent = xuent + 1
                GoTo adelante

' The search and scan rejoin the main flow at otro, which leads on into the cap and service-day
' calculations.
vienen:
                GoTo otro
                Finally
                    FileClose()
                End Try

        End Select
    End Sub

End Class
