Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' An inventory adjustment of an LA (Cln_ID Guid.Empty) or clinic: a card range and the reason
    ''' its cards were added or written off.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cEBTStockLocalAdjustment
        Inherits WICBusinessObject

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A new adjustment dated today.
        ''' </summary>
        Public Sub New(ByVal laId As Guid, ByVal clinicId As Guid)
            ' Marked new with a fresh ID. Date.Today has a Local kind, so the date becomes local
            ' midnight with the local offset. BeginCardNumber stays Nothing, so CheckRules reports
            ' the Begin PAN rule until a card is entered.
            MyBase.New(True)
            ID = Guid.NewGuid()
            _laId = laId
            _clnId = clinicId
            _adjustmentDt = New DateTimeOffset(Date.Today)
            ' Setting the saved date equal to the current one makes an untouched date of a new
            ' adjustment look unedited.
            AdjustmentDtAsSaved = _adjustmentDt
        End Sub

#End Region

#Region " Persisted Properties "

        Private _laId As Guid
        Private _clnId As Guid?
        Private _adjustmentQty As Integer
        Private _beginCardNr As Decimal
        Private _beginCardNumber As String
        Private _adjustmentReasonCd As String
        Private _explanation As String
        Private _adjustmentDt As DateTimeOffset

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

        Public Property AdjustmentQty As Integer
            Get
                Return _adjustmentQty
            End Get
            Set(ByVal value As Integer)
                SetProperty(_adjustmentQty, value)
            End Set
        End Property

        ''' <summary>The quantity as the grid edits it; the same value as AdjustmentQty.</summary>
        Public Property Quantity As Integer
            Get
                Return AdjustmentQty
            End Get
            Set(ByVal value As Integer)
                AdjustmentQty = value
            End Set
        End Property

        Public Property BeginCardNr As Decimal
            Get
                Return _beginCardNr
            End Get
            Set(ByVal value As Decimal)
                ' The text twin is refreshed only when SetProperty reports a change. A value of 0
                ' clears the text to Nothing; any other value becomes plain digits, so 1234 gives
                ' "1234".
                If SetProperty(_beginCardNr, value) Then _beginCardNumber = If(value = 0, Nothing, value.ToString("0"))
            End Set
        End Property

        ''' <summary>The begin card as the grid edits it; the same value as BeginCardNr.</summary>
        Public Property BeginCardNumber As String
            Get
                Return _beginCardNumber
            End Get
            Set(ByVal value As String)
                ' The text is parsed first, and the Decimal field is written directly, not through
                ' SetProperty. Dashes and blanks are removed, and text that is not a number gives
                ' 0. For example, "12345678-1234567-8" gives 1234567812345678, while "abc" gives
                ' 0.
                _beginCardNr = CardRange.ToCardNr(value)
                SetProperty(_beginCardNumber, value)
            End Set
        End Property

        Public Property AdjustmentReasonCd As String
            Get
                Return _adjustmentReasonCd
            End Get
            Set(ByVal value As String)
                SetProperty(_adjustmentReasonCd, value)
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

        ''' <summary>The adjustment date in local time.</summary>
        Public Property AdjustmentDt As DateTimeOffset
            Get
                Return _adjustmentDt
            End Get
            Set(ByVal value As DateTimeOffset)
                SetProperty(_adjustmentDt, value)
            End Set
        End Property

        Public Property AdjustmentDtAsSaved As DateTimeOffset
        Public Property AdjustmentDtDate As Date

#End Region

#Region " Client Properties "

        ''' <summary>
        ''' The last card of the range as undashed digits (the begin card for a quantity of 0), or
        ''' an empty string while there is no begin card.
        ''' </summary>
        Public ReadOnly Property EndCardNumber As String
            Get
                ' A begin card of 0 or less, which is what unparsable text leaves, yields an empty
                ' end card.
                If BeginCardNr <= 0 Then Return String.Empty
                ' A quantity below 1 counts as 1, so the range is only the begin card. LastCardNr
                ' drops the check digit, adds count − 1 to the base and recalculates the check
                ' digit. For example, with a quantity of 3 the base rises by 2.
                Return CardRange.LastCardNr(BeginCardNr, Math.Max(AdjustmentQty, 1)).ToString("0")
            End Get
        End Property

        ''' <summary>
        ''' Both maps are keyed by card number and start empty for each instance. The property
        ''' cannot be replaced, but its contents can change.
        ''' </summary>
        Public ReadOnly Property EBTCards As New Dictionary(Of Decimal, cEBTCardReadOnly)
        Public ReadOnly Property EBTCardsTransactions As New Dictionary(Of Decimal, cEBTCardTransaction)

#End Region

#Region " Validation "

        <SelfValidation()> _
        Private Sub CheckRules(ByVal results As ValidationResults)
            If Not CardRange.IsFullCardNumber(BeginCardNumber) Then
                results.AddResult(New WICValidationResult(40010, Me, "BeginCardNumber", "Begin PAN"))
            End If
            ' MinValue is also the default of a DateTimeOffset, so an adjustment made with the
            ' parameterless constructor and never given a date fails this rule.
            If AdjustmentDt = DateTimeOffset.MinValue Then
                results.AddResult(New WICValidationResult(9001, Me, "AdjustmentDt", "Adjust Date"))
            End If
            If String.IsNullOrWhiteSpace(AdjustmentReasonCd) Then
                results.AddResult(New WICValidationResult(9001, Me, "AdjustmentReasonCd", "Reason"))
            End If
            If AdjustmentQty < 0 Then
                results.AddResult(New WICValidationResult(40012, Me, "AdjustmentQty", "Quantity"))
            End If
        End Sub

#End Region

    End Class

End Namespace
