' Replaces the maker's operations server and its proxy (TALMEBEX.OperationProxyService): reads and saves the LA/clinic EBT stock dataset in the data store.
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Operations.BusinessObjects

Namespace TALMEBEX.OperationProxyService.Services

    Public Interface IOperationProxyService
        Function GetLAClinicEBTStock() As LAClinicEBTStockDatasetEntity
        Function SaveLAClinicEBTStock(ByVal dataset As LAClinicEBTStockDatasetEntity) As LAClinicEBTStockDatasetEntity
    End Interface

End Namespace

Namespace TALMEBEX.OperationProxyService.OperationServices

    Public Class OperationServer
        Implements IOperationProxyService

        ''' <summary>
        ''' Thresholds, shipments with their details, adjustments, and one read-only row per card
        ''' (its latest transaction's LA, clinic and type; sorted by card number). EBTCardList is empty.
        ''' </summary>
        Public Function GetLAClinicEBTStock() As LAClinicEBTStockDatasetEntity Implements IOperationProxyService.GetLAClinicEBTStock
            Dim store = DataStore.Load()
            Dim readOnlyCards = From card In store.Cards
                                Order By card.CardNr
                                Let latest = card.EBTCardTransactionList.OrderBy(Function(t) If(t.TransactionDt, DateTimeOffset.MinValue)).LastOrDefault()
                                Select New EBTCardReadOnly With {.ID = card.ID, .CardNr = card.CardNr, .IncF_ID = card.IncF_ID,
                                    .LA_ID = latest?.LA_ID, .Cln_ID = latest?.Cln_ID, .EBTTransactionTypeCd = latest?.EBTTransactionTypeCd}
            Return New LAClinicEBTStockDatasetEntity With {
                .EBTStockLocalThresholdList = store.Thresholds.ToArray(),
                .EBTStockStateShipmentList = store.Shipments.ToArray(),
                .EBTCardReadOnlyList = readOnlyCards.ToArray(),
                .EBTStockLocalAdjustmentList = store.Adjustments.ToArray()}
        End Function

        ''' <summary>
        ''' Inserts the new rows (an empty ID gets a new one), updates the changed ones and removes
        ''' those in the deleted lists; a card that already exists keeps its row and gets the new
        ''' transactions. Returns the fresh dataset.
        ''' </summary>
        Public Function SaveLAClinicEBTStock(ByVal dataset As LAClinicEBTStockDatasetEntity) As LAClinicEBTStockDatasetEntity Implements IOperationProxyService.SaveLAClinicEBTStock
            Dim file As String = DataStore.DataFile()
            Dim store = DataStore.Read(file)

            For Each threshold In If(dataset.EBTStockLocalThresholdList, {})
                Apply(store.Thresholds, threshold)
            Next
            For Each adjustment In If(dataset.EBTStockLocalAdjustmentList, {})
                Apply(store.Adjustments, adjustment)
            Next

            For Each shipment In If(dataset.EBTStockStateShipmentList, {})
                Dim stored = store.Shipments.FirstOrDefault(Function(s) s.ID = shipment.ID)
                Dim details = If(stored Is Nothing, New List(Of EBTStockStateShipmentDetail), stored.EBTStockStateShipmentDetailList.ToList())
                If stored Is Nothing OrElse shipment.isNew OrElse shipment.isChanged Then
                    Apply(store.Shipments, shipment, True)
                    stored = shipment
                End If
                For Each detail In If(shipment.EBTStockStateShipmentDetailList, {})
                    detail.ESSS_ID = stored.ID
                    Apply(details, detail)
                Next
                For Each deleted In If(shipment.EBTStockStateShipmentDetailDeletedList, {})
                    details.RemoveAll(Function(d) d.ID = deleted.ID)
                Next
                stored.EBTStockStateShipmentDetailList = details.ToArray()
                stored.EBTStockStateShipmentDetailDeletedList = {}
            Next

            For Each card In If(dataset.EBTCardList, {})
                Dim stored = store.Cards.FirstOrDefault(Function(c) c.ID = card.ID OrElse c.CardNr = card.CardNr)
                Dim transactions = If(stored Is Nothing, New List(Of EBTCardTransaction), stored.EBTCardTransactionList.ToList())
                If stored Is Nothing OrElse (card.isChanged AndAlso Not card.isNew) Then
                    If stored IsNot Nothing Then card.ID = stored.ID
                    Apply(store.Cards, card, True)
                    stored = card
                End If
                For Each transaction In If(card.EBTCardTransactionList, {})
                    transaction.EBTC_ID = stored.ID
                    Apply(transactions, transaction)
                Next
                For Each deleted In If(card.EBTCardTransactionDeletedList, {})
                    transactions.RemoveAll(Function(t) t.ID = deleted.ID)
                Next
                stored.EBTCardTransactionList = transactions.ToArray()
                stored.EBTCardTransactionDeletedList = {}
            Next

            store.Write(file)
            Return GetLAClinicEBTStock()
        End Function

        ''' <summary>
        ''' Puts a new or changed row into its table (replacing the row with its ID); unchanged rows
        ''' are left alone unless force is set.
        ''' </summary>
        Private Shared Sub Apply(Of T As BusinessObjectBase)(ByVal table As List(Of T), ByVal row As T, Optional ByVal force As Boolean = False)
            If Not (force OrElse row.isNew OrElse row.isChanged) Then Return
            If row.ID = Guid.Empty Then row.ID = Guid.NewGuid()
            Dim index As Integer = table.FindIndex(Function(r) r.ID = row.ID)
            If index >= 0 Then table(index) = row Else table.Add(row)
            row.isNew = False
            row.isChanged = False
        End Sub

    End Class

End Namespace
