Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' One transaction of a card: its type, when, and the LA and clinic it puts the card in.
    ''' </summary>
    Public Class cEBTCardTransaction
        Inherits WICBusinessObject

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Marks the transaction new through MyBase.New(True) and gives it a fresh ID. The fields
        ''' are assigned directly rather than through SetProperty. TransactionDtAsSaved is left
        ''' Nothing, so the translator sends TransactionDt exactly as given here.
        ''' </summary>
        Public Sub New(ByVal tranTypeCd As String, ByVal cardId As Guid, ByVal laId As Guid, ByVal clnId As Guid?, ByVal tranDate As DateTimeOffset?)
            MyBase.New(True)
            ID = Guid.NewGuid()
            _ebtcId = cardId
            _ebtTransactionTypeCd = tranTypeCd
            _laId = laId
            _clnId = clnId
            _transactionDt = tranDate
        End Sub

#End Region

#Region " Properties "

        Private _ebtcId As Guid
        Private _transactionDt As DateTimeOffset?
        ''' <summary>
        ''' Nullable, so a transaction may be built without a clinic; the constructor takes laId as
        ''' a non-null Guid.
        ''' </summary>
        Private _laId As Guid?
        Private _clnId As Guid?
        Private _ebtTransactionTypeCd As String

        ''' <summary>The card's ID.</summary>
        Public Property EBTC_ID As Guid
            Get
                Return _ebtcId
            End Get
            Set(ByVal value As Guid)
                SetProperty(_ebtcId, value)
            End Set
        End Property

        ''' <summary>The transaction time in local time.</summary>
        Public Property TransactionDt As DateTimeOffset?
            Get
                Return _transactionDt
            End Get
            Set(ByVal value As DateTimeOffset?)
                SetProperty(_transactionDt, value)
            End Set
        End Property

        Public Property LA_ID As Guid?
            Get
                Return _laId
            End Get
            Set(ByVal value As Guid?)
                SetProperty(_laId, value)
            End Set
        End Property

        Public Property Cln_ID As Guid?
            Get
                Return _clnId
            End Get
            Set(ByVal value As Guid?)
                SetProperty(_clnId, value)
            End Set
        End Property

        Public Property EBTTransactionTypeCd As String
            Get
                Return _ebtTransactionTypeCd
            End Get
            Set(ByVal value As String)
                SetProperty(_ebtTransactionTypeCd, value)
            End Set
        End Property

        ''' <summary>
        ''' The service's original value, kept apart from the local TransactionDt. It is a plain
        ''' auto-property, so setting it does not go through SetProperty as the properties above do.
        ''' </summary>
        Public Property TransactionDtAsSaved As DateTimeOffset?

#End Region

    End Class

End Namespace
