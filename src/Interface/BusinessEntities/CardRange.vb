Imports TALMEBEX.Infrastructure.Interface

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' Card-range arithmetic the entities share, stepping card numbers the way the presenters do:
    ''' the check digit is dropped, the base advanced, and the check digit recalculated.
    ''' </summary>
    Friend NotInheritable Class CardRange

        Public Const DisplayFormat As String = "########-#######-#"

        ''' <summary>
        ''' Returns the last card of a range of count cards that starts at beginCardNr.
        ''' </summary>
        Public Shared Function LastCardNr(ByVal beginCardNr As Decimal, ByVal count As Integer) As Decimal
            Dim cardBase As Decimal = Decimal.Truncate(beginCardNr / 10) + count - 1
            Return Decimal.Parse(New checkDigitAlgorithms().calculateCheckDigit(cardBase.ToString()))
        End Function

        ''' <summary>
        ''' True when the text holds a 16-digit card number once dashes and blanks are removed.
        ''' </summary>
        Public Shared Function IsFullCardNumber(ByVal cardNumber As String) As Boolean
            If cardNumber Is Nothing Then Return False
            Dim digits As String = cardNumber.Replace("-", "").Trim
            Return digits.Length = 16 AndAlso digits.All(AddressOf Char.IsDigit)
        End Function

        ''' <summary>
        ''' The Decimal a card-number text stands for, or 0 when it is not a number.
        ''' </summary>
        Public Shared Function ToCardNr(ByVal cardNumber As String) As Decimal
            Dim result As Decimal = 0
            If cardNumber IsNot Nothing Then Decimal.TryParse(cardNumber.Replace("-", "").Trim, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, result)
            Return result
        End Function

    End Class

End Namespace
