Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' One receiving line of a shipment: a card range, and whether it was received.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cEBTStockStateShipmentDetail
        Inherits WICBusinessObject

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The isNew flag is passed through as given, but a fresh ID is generated in either case
        ''' and the line is tied to shipmentId.
        ''' </summary>
        Public Sub New(ByVal isNew As Boolean, ByVal shipmentId As Guid)
            MyBase.New(isNew)
            ID = Guid.NewGuid()
            _esssId = shipmentId
        End Sub

#End Region

#Region " Persisted Properties "

        Private _esssId As Guid
        Private _beginCardNr As Decimal
        Private _beginCardNumber As String
        Private _quantity As Integer
        Private _receivedIn As Boolean
        Private _notReceivedReasonCd As String
        Private _explanation As String

        Public Property ESSS_ID As Guid
            Get
                Return _esssId
            End Get
            Set(ByVal value As Guid)
                SetProperty(_esssId, value)
            End Set
        End Property

        Public Property BeginCardNr As Decimal
            Get
                Return _beginCardNr
            End Get
            Set(ByVal value As Decimal)
                ' The text twin is refreshed only on a real change. A value of 0 clears it to
                ' Nothing; any other value becomes plain digits.
                If SetProperty(_beginCardNr, value) Then _beginCardNumber = If(value = 0, Nothing, value.ToString("0"))
            End Set
        End Property

        ''' <summary>The begin card as the grid edits it; the same value as BeginCardNr.</summary>
        Public Property BeginCardNumber As String
            Get
                Return _beginCardNumber
            End Get
            Set(ByVal value As String)
                ' The text is parsed first and the Decimal field is written directly, so
                ' "12345678-1234567-8" sets BeginCardNr to 1234567812345678, and text that is not
                ' a number gives 0.
                _beginCardNr = CardRange.ToCardNr(value)
                SetProperty(_beginCardNumber, value)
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

        Public Property ReceivedIn As Boolean
            Get
                Return _receivedIn
            End Get
            Set(ByVal value As Boolean)
                SetProperty(_receivedIn, value)
            End Set
        End Property

        Public Property NotReceivedReasonCd As String
            Get
                Return _notReceivedReasonCd
            End Get
            Set(ByVal value As String)
                SetProperty(_notReceivedReasonCd, value)
            End Set
        End Property

        Public Property Explanation As String
            Get
                Return _explanation
            End Get
            Set(ByVal value As String)
                SetProperty(_explanation, value)
            End Set
        End Property

#End Region

#Region " Client Properties "

        ''' <summary>The last card of the range, for the read-only End PAN column.</summary>
        Public ReadOnly Property EndCardNr As String
            Get
                ' Unlike the adjustment, a quantity of 0 or less gives no end card rather than the
                ' begin card.
                If BeginCardNr <= 0 OrElse Quantity <= 0 Then Return String.Empty
                ' With a quantity of 10, the base without its check digit rises by 9 and a new
                ' check digit is appended.
                Return CardRange.LastCardNr(BeginCardNr, Quantity).ToString("0")
            End Get
        End Property

        Public ReadOnly Property EBTCards As New Dictionary(Of Decimal, cEBTCardReadOnly)
        Public ReadOnly Property EBTCardsTransactions As New Dictionary(Of Decimal, cEBTCardTransaction)

        ''' <summary>The shipment this line belongs to; the presenter sets it before validating.</summary>
        Public Property CurrentShipment As cEBTStockStateShipment

#End Region

#Region " Validation "

        <SelfValidation()> _
        Private Sub CheckRules(ByVal results As ValidationResults)
            ' The card check is made once, and its result also gates the range check below. A
            ' malformed begin card therefore reports only the Begin PAN result, not a range error.
            Dim validCard As Boolean = CardRange.IsFullCardNumber(BeginCardNumber)
            If Not validCard Then
                results.AddResult(New WICValidationResult(40010, Me, "BeginCardNumber", "Begin PAN"))
            End If
            If Quantity <= 0 Then
                results.AddResult(New WICValidationResult(40011, Me, "Quantity", "Quantity"))
            End If
            ' A line marked as not received needs a reason; a received line needs none.
            If Not ReceivedIn AndAlso String.IsNullOrWhiteSpace(NotReceivedReasonCd) Then
                results.AddResult(New WICValidationResult(9001, Me, "NotReceivedReasonCd", "Not Received Reason"))
            End If
            ' The range must lie inside the shipment's own range.
            Dim shipment As cEBTStockStateShipment = CurrentShipment
            ' The range check runs only when both this line and its shipment have a usable begin
            ' card and quantity. With CurrentShipment unset, the check is skipped without any
            ' result.
            If validCard AndAlso Quantity > 0 AndAlso shipment IsNot Nothing AndAlso shipment.BeginCardNr > 0 AndAlso shipment.Quantity > 0 Then
                Dim lastCard As Decimal = CardRange.LastCardNr(BeginCardNr, Quantity)
                Dim shipmentLastCard As Decimal = CardRange.LastCardNr(shipment.BeginCardNr, shipment.Quantity)
                ' Full card numbers are compared, and a range ending exactly on the shipment's
                ' ends passes. For example, with a shipment base of B and a quantity of 50 (last
                ' base B+49), a line starting at base B+40 with a quantity of 20 ends at base B+59
                ' and is rejected.
                If BeginCardNr < shipment.BeginCardNr OrElse lastCard > shipmentLastCard Then
                    ' The message arguments are the line's first and last cards followed by the
                    ' shipment's first and last cards, all in the 8-7-1 display format.
                    results.AddResult(New WICValidationResult(40013, Me, "BeginCardNumber", _
                        BeginCardNr.ToString(CardRange.DisplayFormat), lastCard.ToString(CardRange.DisplayFormat), _
                        shipment.BeginCardNr.ToString(CardRange.DisplayFormat), shipmentLastCard.ToString(CardRange.DisplayFormat)))
                End If
            End If
        End Sub

#End Region

    End Class

End Namespace
