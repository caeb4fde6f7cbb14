' Helpers that hand results back through their ByRef arguments rather than return values. NUMEROS
' and NUMEROS2 render a number as right-aligned text with two decimals in a field t characters
' wide. CEROS clamps two values at zero, and CEROS1 and CEROS2 multiply a value by a factor picked
' from a one-letter code.
Partial Public Class duro62
    Inherits System.Windows.Forms.Form
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Rounds half up to two decimals: 3.456 becomes 3.46, and Str yields " 3.46", whose
        ' leading sign column the next line removes.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) + IM, t)
        ' Pads missing decimals, so 5 in width 8 becomes "    5.00". A negative value then has its
        ' first column replaced by a minus sign.
        If Mid$(IM, t - 2, 1) = "." Then
        ElseIf Mid$(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) + IM + "0", t)
        Else
            IM = Strings.Right(Space(t) + IM + ".00", t)
        End If
        If RUT < 0 Then
            Mid$(IM, 1, 1) = "-"
        End If
    End Function
    Function NUMEROS2(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) + IM, t)
        If Mid$(IM, t - 2, 1) = "." Then
        ElseIf Mid$(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) + IM + "0", t)
        Else
            IM = Strings.Right(Space(t) + IM + ".00", t)
        End If
        If RUT < 0 Then
            Mid$(IM, 1, 1) = "-"
        End If
    End Function
    Function CEROS(ByRef TQ As Double, ByRef SUTQ As Double)
        If TQ < 0 Then
            TQ = 0
        End If
        If SUTQ < 0 Then
            SUTQ = 0
        End If
    End Function
    Function CEROS1(ByRef SQ As String, ByRef FG As Double)
        ' Codes other than S, Q and D leave FG unchanged.
        If SQ = "S" Then FG = FG * 7
        If SQ = "Q" Then FG = FG * 15
        If SQ = "D" Then FG = FG * 10
    End Function
    Function CEROS2(ByRef SQ As String, ByRef HG As Double)
        If SQ = "S" Then HG = HG * 7
        If SQ = "Q" Then HG = HG * 15
        If SQ = "D" Then HG = HG * 10
    End Function
    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged

    End Sub

End Class
