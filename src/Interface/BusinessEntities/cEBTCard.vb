Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' A card the client gives new transactions, to be saved with them.
    ''' </summary>
    Public Class cEBTCard
        Inherits WICBusinessObject

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A card (of the given ID) holding its first transaction at index 0.
        ''' </summary>
        Public Sub New(ByVal isNew As Boolean, ByVal id As Guid, ByVal cardNr As Decimal, ByVal incFId As Guid?, ByVal laId As Guid, ByVal clnId As Guid?, ByVal tranDate As DateTimeOffset?, ByVal tranTypeCd As String)
            MyBase.New(isNew)
            Me.ID = id
            _cardNr = cardNr
            _incFId = incFId
            cEBTCardTransactionList.Add(New cEBTCardTransaction(tranTypeCd, id, laId, clnId, tranDate))
        End Sub

#End Region

#Region " Properties "

        Private _cardNr As Decimal
        Private _incFId As Guid?

        Public Property CardNr As Decimal
            Get
                Return _cardNr
            End Get
            Set(ByVal value As Decimal)
                SetProperty(_cardNr, value)
            End Set
        End Property

        Public Property IncF_ID As Guid?
            Get
                Return _incFId
            End Get
            Set(ByVal value As Guid?)
                SetProperty(_incFId, value)
            End Set
        End Property

        ''' <summary>
        ''' The card's transactions and the ones removed from it; each instance starts with two
        ''' empty lists.
        ''' </summary>
        Public Property cEBTCardTransactionList As New ClientList(Of cEBTCardTransaction)
        Public Property cEBTCardTransactionDeletedList As New ClientList(Of cEBTCardTransaction)

#End Region

    End Class

End Namespace
