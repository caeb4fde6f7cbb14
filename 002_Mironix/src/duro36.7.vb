' Converts DDMMYY text into a whole-number day count returned through a ByRef argument, inside a
' form that also declares a structure for a control's position, size and font size.
Partial Public Class duro36
    Inherits System.Windows.Forms.Form


    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure
    ''' <summary>
    ''' FIFI is read as DDMMYY, the count is written to DTN, and the function itself returns
    ''' Nothing.
    ''' </summary>
    Function DIANAC(ByRef FIFI As String, ByRef DTN As Object)

        Dim MESSE As Double = 0
        Dim ANNO As Double
        Dim MESE As Double
        Dim GIORNO As Double
        Dim BISESTILE As Double
        Dim GIOMESE As Double
        Dim MILLEQUAT As Double
        Dim MILLEDIV4 As Double
        Dim seclo As String
        ' Two-digit years 00 to 25 become 20xx, all others 19xx.
        If Strings.Right(FIFI, 2) >= "00" And Strings.Right(FIFI, 2) <= "25" Then
            seclo = "20"
        Else
            seclo = "19"
        End If

        GIORNO = Val(Mid(FIFI, 1, 2))
        MESE = Val(Mid(FIFI, 3, 2))
        ANNO = Val(seclo & Strings.Right(FIFI, 2))
        If ANNO / 4 > Int(ANNO / 4) Then
            BISESTILE = 0
        Else
            BISESTILE = 1
        End If
        ANNO = ANNO - 1
        ' After the decrement, MESE counts the months already finished, so the table gives the
        ' days before the given month.
        MESE = MESE - 1

        If MESE = 1 Then MESSE = 31
        If MESE = 2 Then MESSE = 59
        If MESE = 3 Then MESSE = 90
        If MESE = 4 Then MESSE = 120
        If MESE = 5 Then MESSE = 151
        If MESE = 6 Then MESSE = 181
        If MESE = 7 Then MESSE = 212
        If MESE = 8 Then MESSE = 243
        If MESE = 9 Then MESSE = 273
        If MESE = 10 Then MESSE = 304
        If MESE = 11 Then MESSE = 334
        If MESE = 12 Then MESSE = 365
        If MESE = 0 Then MESSE = 0
        ' For "150324", 59 plus the leap day gives 60, and day 15 makes GIOMESE 75.
        If BISESTILE = 1 And MESE > 1 Then MESSE = MESSE + 1
        GIOMESE = MESSE + GIORNO
        MILLEQUAT = ANNO / 4
        MILLEDIV4 = ANNO - MILLEQUAT
        ' For 2023, MILLEQUAT is 505.75 and DTN is 738899.75, so adding 75 and truncating gives
        ' 738974.
        DTN = MILLEQUAT * 366 + MILLEDIV4 * 365 - 1
        DTN = Int(DTN + GIOMESE)
        Return Nothing

    End Function
End Class
