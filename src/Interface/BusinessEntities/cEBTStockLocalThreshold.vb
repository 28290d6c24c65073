Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' The replenishment threshold and open order of one LA (Cln_ID Guid.Empty) or inventory-point
    ''' clinic, with the inventory figures the summary computes for it.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cEBTStockLocalThreshold
        Inherits WICBusinessObject

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Marked new with a fresh ID; clinicId may be Nothing. ReplenishmentQty starts as Nothing,
        ''' so the threshold rule in CheckRules fails until it is set.
        ''' </summary>
        Public Sub New(ByVal laId As Guid, ByVal clinicId As Guid?)
            MyBase.New(True)
            ID = Guid.NewGuid()
            _laId = laId
            _clnId = clinicId
        End Sub

#End Region

#Region " Persisted Properties "

        Private _laId As Guid
        Private _clnId As Guid?
        Private _replenishmentQty As Integer?
        Private _orderQty As Integer?
        Private _alertIn As Boolean
        Private _orderDate As DateTimeOffset?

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
        ''' Nullable, so an unset threshold is distinct from a threshold of 0; only the unset case
        ''' fails validation.
        ''' </summary>
        Public Property ReplenishmentQty As Integer?
            Get
                Return _replenishmentQty
            End Get
            Set(ByVal value As Integer?)
                SetProperty(_replenishmentQty, value)
            End Set
        End Property

        Public Property OrderQty As Integer?
            Get
                Return _orderQty
            End Get
            Set(ByVal value As Integer?)
                SetProperty(_orderQty, value)
            End Set
        End Property

        Public Property AlertIn As Boolean
            Get
                Return _alertIn
            End Get
            Set(ByVal value As Boolean)
                SetProperty(_alertIn, value)
            End Set
        End Property

        ''' <summary>The order date in local time, as the screen shows it.</summary>
        Public Property OrderDate As DateTimeOffset?
            Get
                Return _orderDate
            End Get
            Set(ByVal value As DateTimeOffset?)
                SetProperty(_orderDate, value)
            End Set
        End Property

        ''' <summary>The order date as the service stored it.</summary>
        Public Property OrderDateAsSaved As DateTimeOffset?
        Public Property OrderDateDate As Date?

#End Region

#Region " Computed by the Summary "

        ''' <summary>
        ''' These figures are plain auto-properties, set outside SetProperty, and CheckRules does
        ''' not read them.
        ''' </summary>
        Public Property clinicInvPt As Boolean
        Public Property FFLocalAgencyID As Integer
        Public Property FFClinicID As Integer
        Public Property LAClinicName As String
        Public Property CurrentInv As Integer
        Public Property RecdQuantity As Integer
        Public Property InvMonths As Decimal
        Public Property Message As String

        ''' <summary>
        ''' Each read runs a full validation, CheckRules included, against the current values;
        ''' nothing is cached between reads.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Me).IsValid
            End Get
        End Property

#End Region

#Region " Validation "

        ''' <summary>
        ''' The threshold is required; the order quantity and order date are required together.
        ''' </summary>
        <SelfValidation()> _
        Private Sub CheckRules(ByVal results As ValidationResults)
            If Not ReplenishmentQty.HasValue Then
                results.AddResult(New WICValidationResult(9001, Me, "ReplenishmentQty", "Replenishment Threshold"))
            End If
            ' An order date counts only when it is present and later than MinValue. Such a date
            ' needs an order quantity, and a quantity of 0 is accepted.
            If OrderDate.HasValue AndAlso OrderDate.Value > DateTimeOffset.MinValue AndAlso Not OrderQty.HasValue Then
                results.AddResult(New WICValidationResult(9001, Me, "OrderQty", "Currently On Order"))
            End If
            ' The reverse direction: only a positive quantity needs a date. For example, OrderQty
            ' 50 with no date flags OrderDate, OrderQty 0 with no date passes, and a date with no
            ' OrderQty flags OrderQty.
            If OrderQty.HasValue AndAlso OrderQty.Value > 0 AndAlso Not (OrderDate.HasValue AndAlso OrderDate.Value > DateTimeOffset.MinValue) Then
                results.AddResult(New WICValidationResult(9001, Me, "OrderDate", "Current Order Date"))
            End If
        End Sub

#End Region

    End Class

End Namespace
