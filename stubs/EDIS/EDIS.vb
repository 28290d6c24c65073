' Stand-in for the EBT card reader device library (EDIS, EDISDataDefinitions): the "reader" is the environment variable TALMEBEX_EDIS_PAN.

Namespace EDIS

    Public Class CardResult
        Public Property LastSuccess As Boolean
        Public Property LastErrorMessage As String
    End Class

    Public Class EDIS

        Private Const NoReaderMessage As String = "No EBT card reader is connected."

        Public ReadOnly Property CardResult As CardResult
        Public ReadOnly Property DisplayedText As String
        Public ReadOnly Property CardReaderTexts As ConcurrentBag(Of EDISDataDefinitions.CardReaderText)

        Private Shared Function ReaderPAN() As String
            Return Environment.GetEnvironmentVariable("TALMEBEX_EDIS_PAN")
        End Function

        ''' <summary>Returns "" when a reader is there, otherwise the error text.</summary>
        Public Function Connect() As String
            Return If(String.IsNullOrEmpty(ReaderPAN()), NoReaderMessage, "")
        End Function

        Public Sub Display(ByVal text As String)
            _DisplayedText = text
        End Sub

        Public Sub SetCardReaderText(ByVal texts As ConcurrentBag(Of EDISDataDefinitions.CardReaderText))
            _CardReaderTexts = texts
        End Sub

        Public Function ReadPAN() As String
            Dim pan = ReaderPAN()
            If String.IsNullOrEmpty(pan) Then
                _CardResult = New CardResult With {.LastSuccess = False, .LastErrorMessage = NoReaderMessage}
                Return ""
            End If
            _CardResult = New CardResult With {.LastSuccess = True}
            Return pan
        End Function

    End Class

End Namespace

Namespace EDISDataDefinitions

    Public Structure CardReaderText
        Public type As String
        Public language As String
        Public readerMsg As String
    End Structure

End Namespace
