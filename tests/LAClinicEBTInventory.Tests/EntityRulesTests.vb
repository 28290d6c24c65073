Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities

''' <summary>
''' The rules the Summary, Shipment Receiving and Adjustments views show.
''' </summary>
Public Class EntityRulesTests

    ' A shipment of 10 cards, card bases 600000000000100 to 600000000000109.
    Private Const ShipmentBase As String = "600000000000100"

    ''' <summary>
    ''' A 15-character base goes through calculateCheckDigit, while any other length passes through
    ''' unchanged. That lets the malformed cases, "1234" and the dashed "60000000-0000010", reach
    ''' the validator exactly as written.
    ''' </summary>
    Private Shared Function Card(ByVal cardBase As String) As String
        Return If(cardBase.Length = 15, New checkDigitAlgorithms().calculateCheckDigit(cardBase), cardBase)
    End Function

    Private Shared Function Failed(ByVal results As ValidationResults, ByVal byKey As Boolean) As String
        ' Joins each failure's Key (when byKey) or Message with commas, in result order. No
        ' failures gives "", so one string comparison checks both which rules failed and that no
        ' others did.
        Return String.Join(",", results.Cast(Of WICValidationResult)().Select(Function(r) If(byKey, r.Key, r.Message)))
    End Function

    <Theory>
    <InlineData(10, -1, False, "")>
    <InlineData(-1, -1, False, "ReplenishmentQty")>
    <InlineData(10, -1, True, "OrderQty")>
    <InlineData(10, 5, False, "OrderDate")>
    <InlineData(10, 0, False, "")>
    <InlineData(10, 5, True, "")>
    Public Sub ThresholdNeedsItsValueAndTheOrderPair(ByVal replenishment As Integer, ByVal onOrder As Integer, ByVal dated As Boolean, ByVal expected As String)
        Dim threshold As New cEBTStockLocalThreshold(Guid.NewGuid(), Guid.Empty)
        ' -1 in the inline data stands for a missing value and becomes an empty Integer?; any
        ' other number is assigned as it is.
        threshold.ReplenishmentQty = If(replenishment < 0, New Integer?(), replenishment)
        threshold.OrderQty = If(onOrder < 0, New Integer?(), onOrder)
        If dated Then threshold.OrderDate = DateTimeOffset.Now

        Assert.Equal(expected, Failed(Validation.Validate(threshold), True))
        ' IsValid must agree with the validator: true exactly when no key failed. The cases show
        ' the pair rule: an on-order quantity of 5 needs a date, a date needs a quantity, and 0
        ' without a date passes.
        Assert.Equal(expected = "", threshold.IsValid)
    End Sub

    <Theory>
    <InlineData(ShipmentBase, 10, True, Nothing, "")>
    <InlineData("600000000000105", 5, True, Nothing, "")>
    <InlineData("600000000000105", 6, True, Nothing, "40013")>
    <InlineData("600000000000099", 1, True, Nothing, "40013")>
    <InlineData("1234", 1, True, Nothing, "40010")>
    <InlineData(ShipmentBase, 0, True, Nothing, "40011")>
    <InlineData(ShipmentBase, 1, False, Nothing, "9001")>
    <InlineData(ShipmentBase, 1, False, "DAMG", "")>
    Public Sub ReceivingDetailNeedsACardRangeInsideItsShipment(ByVal beginBase As String, ByVal quantity As Integer, ByVal received As Boolean, ByVal reason As String, ByVal expected As String)
        ' The shipment starts at the card made from ShipmentBase and holds 10 cards. So a detail
        ' from base ...105 may cover 5 cards (105 to 109) but not 6, and one from ...099 starts
        ' before it.
        Dim shipment As New cEBTStockStateShipment With {.BeginCardNr = Decimal.Parse(Card(ShipmentBase)), .Quantity = 10}
        Dim detail As New cEBTStockStateShipmentDetail(True, shipment.ID)
        detail.BeginCardNumber = Card(beginBase)
        detail.Quantity = quantity
        detail.ReceivedIn = received
        detail.NotReceivedReasonCd = reason
        ' The detail is linked to the shipment built above; the range cases differ from the
        ' passing ones only in where their cards fall against it.
        detail.CurrentShipment = shipment

        Assert.Equal(expected, Failed(Validation.Validate(detail), False))
    End Sub

    <Theory>
    <InlineData(ShipmentBase, 3, "LOST", False, "")>
    <InlineData(ShipmentBase, 0, "DAMG", False, "")>
    <InlineData(ShipmentBase, -1, "LOST", False, "40012")>
    <InlineData("60000000-0000010", 1, "LOST", False, "40010")>
    <InlineData(ShipmentBase, 1, "", False, "9001")>
    <InlineData(ShipmentBase, 1, "RADD", True, "9001")>
    Public Sub AdjustmentNeedsACardADateAReasonAndNoNegativeQuantity(ByVal beginBase As String, ByVal quantity As Integer, ByVal reason As String, ByVal undated As Boolean, ByVal expected As String)
        Dim adjustment As New cEBTStockLocalAdjustment(Guid.NewGuid(), Guid.Empty)
        adjustment.BeginCardNumber = Card(beginBase)
        adjustment.Quantity = quantity
        adjustment.AdjustmentReasonCd = reason
        ' DateTimeOffset.MinValue stands for an unset date and gives the same message as an empty
        ' reason code. A quantity of 0 passes and -1 fails.
        If undated Then adjustment.AdjustmentDt = DateTimeOffset.MinValue

        Assert.Equal(expected, Failed(Validation.Validate(adjustment), False))
    End Sub

End Class
