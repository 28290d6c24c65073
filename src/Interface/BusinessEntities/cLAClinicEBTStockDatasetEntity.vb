Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' The data the three views share: what the operations server returns and saves, and the
    ''' filtered lists the views bind to.
    ''' </summary>
    Public Class cLAClinicEBTStockDatasetEntity
        Inherits WICBusinessObject

        Public Sub New()
            MyBase.New()
        End Sub

#Region " Lists "

        Public Property cEBTStockLocalThresholdList As New ClientList(Of cEBTStockLocalThreshold)
        Public Property cEBTStockStateShipmentList As New ClientList(Of cEBTStockStateShipment)
        Public Property cEBTCardReadOnlyList As New ClientList(Of cEBTCardReadOnly)
        Public Property cEBTCardList As New ClientList(Of cEBTCard)
        Public Property cEBTStockLocalAdjustmentList As New ClientList(Of cEBTStockLocalAdjustment)

        Public Property cFilteredThresholdList As New ClientList(Of cEBTStockLocalThreshold)
        Public Property cFilteredShipmentList As New ClientList(Of cEBTStockStateShipment)
        Public Property cFilteredAdjustmentList As New ClientList(Of cEBTStockLocalAdjustment)

#End Region

#Region " Change Tracking "

        ''' <summary>
        ''' True when a list holds a new or changed row, or a shipment or card holds a new, changed
        ''' or deleted detail or transaction.
        ''' </summary>
        Public Function CheckIfSaveNeeded() As Boolean
            Return cEBTStockLocalThresholdList.Any(AddressOf IsDirty) OrElse
                cEBTStockLocalAdjustmentList.Any(AddressOf IsDirty) OrElse
                cEBTStockStateShipmentList.Any(AddressOf ShipmentNeedsSave) OrElse
                cEBTCardList.Any(AddressOf CardNeedsSave)
        End Function

        ''' <summary>
        ''' Drops the rows that need no save. A shipment or card that needs one keeps all its
        ''' details or transactions.
        ''' </summary>
        Public Sub RemoveUnchanged()
            cEBTStockLocalThresholdList.RemoveAll(Function(item) Not IsDirty(item))
            cEBTStockLocalAdjustmentList.RemoveAll(Function(item) Not IsDirty(item))
            cEBTStockStateShipmentList.RemoveAll(Function(item) Not ShipmentNeedsSave(item))
            cEBTCardList.RemoveAll(Function(item) Not CardNeedsSave(item))
        End Sub

        Private Shared Function IsDirty(ByVal item As WICBusinessObject) As Boolean
            Return item.isNew OrElse item.isChanged
        End Function

        Private Shared Function ShipmentNeedsSave(ByVal item As cEBTStockStateShipment) As Boolean
            Return IsDirty(item) OrElse item.cEBTStockStateShipmentDetailDeletedList.Count > 0 OrElse
                item.cEBTStockStateShipmentDetailList.Any(AddressOf IsDirty)
        End Function

        Private Shared Function CardNeedsSave(ByVal item As cEBTCard) As Boolean
            Return IsDirty(item) OrElse item.cEBTCardTransactionDeletedList.Count > 0 OrElse
                item.cEBTCardTransactionList.Any(AddressOf IsDirty)
        End Function

#End Region

    End Class

End Namespace
