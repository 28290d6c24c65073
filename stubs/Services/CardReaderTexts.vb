' Replaces the maker's card reader text controller (TALMEBEX.CardReaderTextController): reader texts by language and type from the data store.
Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports TALMEBEX.CardReaderTextController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services

Namespace TALMEBEX.CardReaderTextController.Interface.BusinessEntities

    Public Class cCardReaderTextReadOnly
        Public Property Type As String
        Public Property OutputLanguageCd As String
        Public Property DisplayText As String
    End Class

End Namespace

Namespace TALMEBEX.CardReaderTextController.Interface.Services

    Public Interface ICardReaderTextService
        Function GetCardReaderText(ByVal languageCd As String, ByVal textType As String) As ClientList(Of cCardReaderTextReadOnly)
        Function GetCardReaderTexts() As ClientList(Of cCardReaderTextReadOnly)
    End Interface

End Namespace

Namespace TALMEBEX.CardReaderTextController.Services

    Public Class CardReaderTextService
        Implements ICardReaderTextService

        Public Function GetCardReaderText(ByVal languageCd As String, ByVal textType As String) As ClientList(Of cCardReaderTextReadOnly) Implements ICardReaderTextService.GetCardReaderText
            Return New ClientList(Of cCardReaderTextReadOnly)(GetCardReaderTexts().Where(Function(t) t.OutputLanguageCd = languageCd AndAlso t.Type = textType))
        End Function

        Public Function GetCardReaderTexts() As ClientList(Of cCardReaderTextReadOnly) Implements ICardReaderTextService.GetCardReaderTexts
            Return New ClientList(Of cCardReaderTextReadOnly)(DataStore.Load().CardReaderTexts)
        End Function

    End Class

End Namespace
