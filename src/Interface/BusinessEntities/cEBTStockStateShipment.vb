Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' A card shipment from the state to an LA or clinic, with its receiving details.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cEBTStockStateShipment
        Inherits WICBusinessObject

        ''' <summary>
        ''' Only a parameterless constructor is provided; unlike the other entities here, no ID is
        ''' generated.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#Region " Persisted Properties "

        Private _laId As Guid
        Private _clnId As Guid?
        Private _beginCardNr As Decimal
        Private _quantity As Integer
        Private _updateStfpID As Guid?
        Private _verifyStfpID As Guid?
        Private _shippedDt As DateTimeOffset
        Private _receivedDt As DateTimeOffset?

        Public Property LA_ID As Guid
            Get
                Return _laId
            End Get
            Set(ByVal value As Guid)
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

        ''' <summary>
        ''' Unlike the detail line, there is no editable text twin. BeginCardNumber below is a
        ''' read-only formatted string.
        ''' </summary>
        Public Property BeginCardNr As Decimal
            Get
                Return _beginCardNr
            End Get
            Set(ByVal value As Decimal)
                SetProperty(_beginCardNr, value)
            End Set
        End Property

        Public Property Quantity As Integer
            Get
                Return _quantity
            End Get
            Set(ByVal value As Integer)
                SetProperty(_quantity, value)
            End Set
        End Property

        Public Property UpdateStfpID As Guid?
            Get
                Return _updateStfpID
            End Get
            Set(ByVal value As Guid?)
                SetProperty(_updateStfpID, value)
            End Set
        End Property

        Public Property VerifyStfpID As Guid?
            Get
                Return _verifyStfpID
            End Get
            Set(ByVal value As Guid?)
                SetProperty(_verifyStfpID, value)
            End Set
        End Property

        ''' <summary>The shipped time in local time.</summary>
        Public Property ShippedDt As DateTimeOffset
            Get
                Return _shippedDt
            End Get
            Set(ByVal value As DateTimeOffset)
                SetProperty(_shippedDt, value)
            End Set
        End Property

        ''' <summary>The received time in local time; Nothing until received.</summary>
        Public Property ReceivedDt As DateTimeOffset?
            Get
                Return _receivedDt
            End Get
            Set(ByVal value As DateTimeOffset?)
                SetProperty(_receivedDt, value)
            End Set
        End Property

        ''' <summary>
        ''' Plain auto-properties set outside SetProperty; a non-nullable ShippedDt defaults to
        ''' MinValue until it is set.
        ''' </summary>
        Public Property ShippedDtAsSaved As DateTimeOffset
        Public Property ShippedDtDate As Date
        Public Property ReceivedDtAsSaved As DateTimeOffset?
        Public Property ReceivedDtDate As Date?

        ''' <summary>
        ''' The detail lines and the ones removed from them; each shipment starts with two empty
        ''' lists. A detail line checks its range against this shipment's BeginCardNr and Quantity.
        ''' </summary>
        Public Property cEBTStockStateShipmentDetailList As New ClientList(Of cEBTStockStateShipmentDetail)
        Public Property cEBTStockStateShipmentDetailDeletedList As New ClientList(Of cEBTStockStateShipmentDetail)

#End Region

#Region " Display Properties "

        Public Property UpdatedBy As String
        Public Property VerifiedBy As String
        Public Property LAName As String
        Public Property ClinicName As String

        ''' <summary>The shipped date as the navigator lists it.</summary>
        Public ReadOnly Property ShippedDate As String
            Get
                ' Uses the date in ShippedDt's own offset. The "/" in the format is replaced by
                ' the current culture's date separator.
                Return ShippedDt.ToString("MM/dd/yyyy")
            End Get
        End Property

        ''' <summary>The shipment's first card, formatted for its label.</summary>
        Public ReadOnly Property BeginCardNumber As String
            Get
                ' DisplayFormat splits 16 digits as 8-7-1, so 1234567812345678 shows as
                ' "12345678-1234567-8".
                Return BeginCardNr.ToString(CardRange.DisplayFormat)
            End Get
        End Property

#End Region

#Region " Validation "

        <SelfValidation()> _
        Private Sub CheckRules(ByVal results As ValidationResults)
            ' Both Nothing and MinValue count as missing, so a shipment without a received date
            ' always fails validation.
            If Not ReceivedDt.HasValue OrElse ReceivedDt.Value = DateTimeOffset.MinValue Then
                results.AddResult(New WICValidationResult(9001, Me, "ReceivedDt", "Received Date"))
            End If
        End Sub

#End Region

    End Class

End Namespace
