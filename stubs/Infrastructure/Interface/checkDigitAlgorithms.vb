' Replaces the maker's TALMEBEX.Infrastructure.Interface.checkDigitAlgorithms: the card number check digit (Luhn).
Namespace TALMEBEX.Infrastructure.Interface

    Public Class checkDigitAlgorithms

        ''' <summary>
        ''' Returns the base followed by its Luhn check digit.
        ''' </summary>
        Public Function calculateCheckDigit(ByVal base As String) As String
            Dim sum As Integer = 0
            Dim doubleIt As Boolean = True
            For index As Integer = base.Length - 1 To 0 Step -1
                Dim digit As Integer = AscW(base(index)) - AscW("0"c)
                If doubleIt Then
                    digit *= 2
                    If digit > 9 Then digit -= 9
                End If
                sum += digit
                doubleIt = Not doubleIt
            Next
            Return base & ((10 - sum Mod 10) Mod 10).ToString()
        End Function

    End Class

End Namespace
