' Replaces the maker's TALMEBEX.Services.Operations.BusinessObjects: the operations server's service objects (XML-serialisable, dates held in UTC).
Imports System.Globalization
Imports System.Xml.Serialization

Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>
    ''' The members every persisted service object carries. The *Xml properties hold the
    ''' DateTimeOffset values in the data file, which XmlSerializer cannot write itself.
    ''' </summary>
    Public MustInherit Class BusinessObjectBase
        <XmlIgnore()> Public Property isNew As Boolean
        <XmlIgnore()> Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property InsertStfpID As Guid
        Public Property InsertDt As DateTime
        Public Property ModifyStfpID As Guid
        Public Property ModifyDt As DateTime

        Protected Shared Function ToXml(ByVal value As DateTimeOffset?) As String
            If Not value.HasValue Then Return Nothing
            Return value.Value.ToUniversalTime().ToString("o", CultureInfo.InvariantCulture)
        End Function

        Protected Shared Function FromXml(ByVal value As String) As DateTimeOffset?
            If String.IsNullOrEmpty(value) Then Return Nothing
            Return DateTimeOffset.Parse(value, CultureInfo.InvariantCulture).ToUniversalTime()
        End Function
    End Class

    Public Class EBTStockLocalThreshold
        Inherits BusinessObjectBase
        Public Property LA_ID As Guid
        Public Property Cln_ID As Guid?
        Public Property ReplenishmentQty As Integer?
        Public Property OrderQty As Integer?
        Public Property AlertIn As Boolean
        <XmlIgnore()> Public Property OrderDate As DateTimeOffset?

        <XmlElement("OrderDate")> Public Property OrderDateXml As String
            Get
                Return ToXml(OrderDate)
            End Get
            Set(ByVal value As String)
                OrderDate = FromXml(value)
            End Set
        End Property
    End Class

    Public Class EBTStockStateShipment
        Inherits BusinessObjectBase
        Public Property LA_ID As Guid
        Public Property Cln_ID As Guid?
        Public Property BeginCardNr As Decimal
        Public Property Quantity As Integer
        Public Property UpdateStfpID As Guid?
        Public Property VerifyStfpID As Guid?
        <XmlIgnore()> Public Property ShippedDt As DateTimeOffset
        <XmlIgnore()> Public Property ReceivedDt As DateTimeOffset?
        Public Property EBTStockStateShipmentDetailList As EBTStockStateShipmentDetail() = {}
        <XmlIgnore()> Public Property EBTStockStateShipmentDetailDeletedList As EBTStockStateShipmentDetail() = {}

        <XmlElement("ShippedDt")> Public Property ShippedDtXml As String
            Get
                Return ToXml(ShippedDt)
            End Get
            Set(ByVal value As String)
                ShippedDt = FromXml(value).Value
            End Set
        End Property

        <XmlElement("ReceivedDt")> Public Property ReceivedDtXml As String
            Get
                Return ToXml(ReceivedDt)
            End Get
            Set(ByVal value As String)
                ReceivedDt = FromXml(value)
            End Set
        End Property
    End Class

    Public Class EBTStockStateShipmentDetail
        Inherits BusinessObjectBase
        Public Property ESSS_ID As Guid
        Public Property BeginCardNr As Decimal
        Public Property Quantity As Integer
        Public Property ReceivedIn As Boolean
        Public Property NotReceivedReasonCd As String
        Public Property Explanation As String
    End Class

    Public Class EBTStockLocalAdjustment
        Inherits BusinessObjectBase
        Public Property LA_ID As Guid
        Public Property Cln_ID As Guid?
        Public Property AdjustmentQty As Integer
        Public Property BeginCardNr As Decimal
        Public Property AdjustmentReasonCd As String
        Public Property Explanation As String
        <XmlIgnore()> Public Property AdjustmentDt As DateTimeOffset

        <XmlElement("AdjustmentDt")> Public Property AdjustmentDtXml As String
            Get
                Return ToXml(AdjustmentDt)
            End Get
            Set(ByVal value As String)
                AdjustmentDt = FromXml(value).Value
            End Set
        End Property
    End Class

    Public Class EBTCard
        Inherits BusinessObjectBase
        Public Property CardNr As Decimal
        Public Property IncF_ID As Guid?
        Public Property EBTCardTransactionList As EBTCardTransaction() = {}
        <XmlIgnore()> Public Property EBTCardTransactionDeletedList As EBTCardTransaction() = {}
    End Class

    Public Class EBTCardTransaction
        Inherits BusinessObjectBase
        Public Property EBTC_ID As Guid
        Public Property LA_ID As Guid?
        Public Property Cln_ID As Guid?
        Public Property EBTTransactionTypeCd As String
        <XmlIgnore()> Public Property TransactionDt As DateTimeOffset?

        <XmlElement("TransactionDt")> Public Property TransactionDtXml As String
            Get
                Return ToXml(TransactionDt)
            End Get
            Set(ByVal value As String)
                TransactionDt = FromXml(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A card as its latest transaction leaves it (computed by the operations server).
    ''' </summary>
    Public Class EBTCardReadOnly
        Public Property ID As Guid
        Public Property CardNr As Decimal
        Public Property IncF_ID As Guid?
        Public Property LA_ID As Guid?
        Public Property Cln_ID As Guid?
        Public Property EBTTransactionTypeCd As String
    End Class

    Public Class LAClinicEBTStockDatasetEntity
        Public Property EBTStockLocalThresholdList As EBTStockLocalThreshold() = {}
        Public Property EBTStockStateShipmentList As EBTStockStateShipment() = {}
        Public Property EBTCardReadOnlyList As EBTCardReadOnly() = {}
        Public Property EBTCardList As EBTCard() = {}
        Public Property EBTStockLocalAdjustmentList As EBTStockLocalAdjustment() = {}
    End Class

End Namespace
