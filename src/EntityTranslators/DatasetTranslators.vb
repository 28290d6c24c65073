Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators
    ''' <summary>
    ''' This maps the whole dataset, delegating every list to the translator service. The filtered
    ''' lists are the client's own and are not sent.
    ''' </summary>
    Public Class LAClinicEBTStockDatasetTranslator
        Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cLAClinicEBTStockDatasetEntity,
                                       Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity)

#Region " ITranslator "

        ''' <summary>
        ''' Each client list is turned into an array with ToArray and handed to the translator
        ''' service, which translates it to the requested service array type. A list that is Nothing
        ''' would throw here, so all five lists must be set before the call. No other list of the
        ''' dataset is read.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As [Interface].BusinessEntities.cLAClinicEBTStockDatasetEntity) As Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity
            Dim target As New Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity()

            ' The five assignments are independent of each other, so their order does not matter;
            ' each one only reads its own client list.
            target.EBTStockLocalThresholdList = service.Translate(Of Services.Operations.BusinessObjects.EBTStockLocalThreshold())(value.cEBTStockLocalThresholdList.ToArray())
            target.EBTStockStateShipmentList = service.Translate(Of Services.Operations.BusinessObjects.EBTStockStateShipment())(value.cEBTStockStateShipmentList.ToArray())
            target.EBTCardReadOnlyList = service.Translate(Of Services.Operations.BusinessObjects.EBTCardReadOnly())(value.cEBTCardReadOnlyList.ToArray())
            target.EBTCardList = service.Translate(Of Services.Operations.BusinessObjects.EBTCard())(value.cEBTCardList.ToArray())
            target.EBTStockLocalAdjustmentList = service.Translate(Of Services.Operations.BusinessObjects.EBTStockLocalAdjustment())(value.cEBTStockLocalAdjustmentList.ToArray())

            Return target
        End Function

        ''' <summary>
        ''' Each service array is translated by the service and wrapped in a new ClientList. The
        ''' business dataset therefore gets fresh list objects rather than the service's arrays, and
        ''' edits to those lists do not touch the service entity.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity) As [Interface].BusinessEntities.cLAClinicEBTStockDatasetEntity
            Dim target As New [Interface].BusinessEntities.cLAClinicEBTStockDatasetEntity()

            ' The read-only cards keep the server's order (ascending CardNr), which the presenters'
            ' binary searches rely on.
            target.cEBTStockLocalThresholdList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTStockLocalThreshold)(service.Translate(Of [Interface].BusinessEntities.cEBTStockLocalThreshold())(value.EBTStockLocalThresholdList))
            target.cEBTStockStateShipmentList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTStockStateShipment)(service.Translate(Of [Interface].BusinessEntities.cEBTStockStateShipment())(value.EBTStockStateShipmentList))
            target.cEBTCardReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTCardReadOnly)(service.Translate(Of [Interface].BusinessEntities.cEBTCardReadOnly())(value.EBTCardReadOnlyList))
            target.cEBTCardList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTCard)(service.Translate(Of [Interface].BusinessEntities.cEBTCard())(value.EBTCardList))
            target.cEBTStockLocalAdjustmentList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTStockLocalAdjustment)(service.Translate(Of [Interface].BusinessEntities.cEBTStockLocalAdjustment())(value.EBTStockLocalAdjustmentList))

            ' Only these five lists are filled; any other list of the new entity keeps whatever
            ' its constructor gave it.
            Return target
        End Function

#End Region

    End Class

    ''' <summary>
    ''' This maps a card transaction with the same audit and date rules as the adjustment
    ''' translator; its date may be empty.
    ''' </summary>
    Public Class EBTCardTransactionTranslator
        Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cEBTCardTransaction,
                                       Services.Operations.BusinessObjects.EBTCardTransaction)

#Region " Fields "

        ''' <summary>
        ''' Map from staff ID to user name. GetUserName fills it from the login service on first
        ''' use, and it is kept for the life of this translator instance and never reloaded, so
        ''' later rows of the same instance reuse the first load.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

#End Region

#Region " Helper "

        ''' <summary>
        ''' A new LoginService is created on every call. BusinessToService calls this once for the
        ''' insert stamp and again for the modify stamp of a new row, so those two IDs come from
        ''' separate calls.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim loginSvc As ILoginService = New LoginService()
            Return loginSvc.GetStfpID()
        End Function

        ''' <summary>
        ''' Returns the cached name for id, or an empty string when the ID is not in the map. For
        ''' example, a modifier ID missing from the map gives an empty ModifiedUserName rather than
        ''' an error.
        ''' </summary>
        Private Function GetUserName(id As Guid) As String
            If _users Is Nothing Then
                Dim loginSvc As ILoginService = New LoginService()
                _users = loginSvc.GetUserNames()
            End If
            ' When the login service returns no dictionary, _users stays Nothing, an empty string
            ' is returned, and the service is asked again on the next call.
            If _users IsNot Nothing AndAlso _users.ContainsKey(id) Then Return _users(id)
            Return String.Empty
        End Function

#End Region

#Region " ITranslator "

        ''' <summary>
        ''' The identity and type fields are copied unchanged. The audit fields are then restamped
        ''' by state: a new row gets the current staff ID and UTC time as both insert and modify
        ''' stamps, a changed row only as its modify stamp, and an unchanged row sends back the
        ''' stamps it was loaded with.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As [Interface].BusinessEntities.cEBTCardTransaction) As Services.Operations.BusinessObjects.EBTCardTransaction
            Dim target As New Services.Operations.BusinessObjects.EBTCardTransaction()

            target.isNew = value.isNew
            target.isChanged = value.isChanged
            target.ID = value.ID
            target.EBTC_ID = value.EBTC_ID
            target.LA_ID = value.LA_ID
            target.Cln_ID = value.Cln_ID
            target.EBTTransactionTypeCd = value.EBTTransactionTypeCd

            ' Insert stamps are set only while the row is new; after that the loaded values are
            ' passed back, so a save never moves the original insert stamp.
            If value.isNew Then
                target.InsertStfpID = GetStfpID()
                target.InsertDt = DateTime.UtcNow
            Else
                target.InsertStfpID = value.InsertStfpID
                target.InsertDt = value.InsertDt
            End If

            ' A new row is also stamped as modified. Its insert and modify values come from
            ' separate GetStfpID calls and separate DateTime.UtcNow reads, so the two times can
            ' differ slightly.
            If value.isChanged Or value.isNew Then
                target.ModifyStfpID = GetStfpID()
                target.ModifyDt = DateTime.UtcNow
            Else
                target.ModifyStfpID = value.ModifyStfpID
                target.ModifyDt = value.ModifyDt
            End If

            ' An unedited date goes back as it was saved; an edited or new one as it stands.
            If value.TransactionDt.HasValue AndAlso value.TransactionDtAsSaved.HasValue AndAlso
               value.TransactionDtAsSaved.Value.ToLocalTime().Equals(value.TransactionDt.Value) Then
                ' DateTimeOffset.Equals compares the instant and ignores the offset, so only an
                ' unchanged moment takes this path. For example, with a saved value of 14:00+00:00
                ' shown as 09:00-05:00, the two compare equal and 14:00+00:00 is sent with its
                ' stored offset.
                target.TransactionDt = value.TransactionDtAsSaved
            Else
                ' This path covers an edited date, a cleared date (which sends Nothing), and a
                ' transaction with no TransactionDtAsSaved, such as one built by its constructor,
                ' which sends its local value.
                target.TransactionDt = value.TransactionDt
            End If

            Return target
        End Function

        ''' <summary>
        ''' Each persisted field is copied, and its loaded value is recorded in OriginalValues under
        ''' the property's name. Display-only values (local times, MM/dd/yyyy strings and the
        ''' modifier's name) are added to the entity but not recorded there.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As Services.Operations.BusinessObjects.EBTCardTransaction) As [Interface].BusinessEntities.cEBTCardTransaction
            Dim target As New [Interface].BusinessEntities.cEBTCardTransaction()

            ' OriginalValues is emptied first, so afterwards it holds only the entries added
            ' below.
            target.OriginalValues.Clear()

            target.ID = value.ID
            target.OriginalValues.Add("ID", value.ID)

            target.EBTC_ID = value.EBTC_ID
            target.OriginalValues.Add("EBTC_ID", value.EBTC_ID)

            target.LA_ID = value.LA_ID
            target.OriginalValues.Add("LA_ID", value.LA_ID)

            target.Cln_ID = value.Cln_ID
            target.OriginalValues.Add("Cln_ID", value.Cln_ID)

            target.EBTTransactionTypeCd = value.EBTTransactionTypeCd
            target.OriginalValues.Add("EBTTransactionTypeCd", value.EBTTransactionTypeCd)

            target.InsertStfpID = value.InsertStfpID
            target.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            target.InsertDt = value.InsertDt
            target.OriginalValues.Add("InsertDt", value.InsertDt)
            ' InsertDt keeps the service's offset, which BusinessToService sends back for existing
            ' rows; only LocalInsertDt is converted to local time.
            target.LocalInsertDt = value.InsertDt.ToLocalTime()

            target.ModifyStfpID = value.ModifyStfpID
            target.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            target.ModifiedUserName = GetUserName(value.ModifyStfpID)

            target.ModifyDt = value.ModifyDt
            target.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate uses the date in the stored offset, while LocalModifiedDate uses the
            ' local date. They differ when the two fall on different days: 02:00+00:00 is the
            ' previous evening at -05:00. The "/" in these custom formats is replaced by the
            ' current culture's date separator.
            target.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            target.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            target.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            If value.TransactionDt.HasValue Then
                target.TransactionDt = value.TransactionDt.Value.ToLocalTime()
            Else
                target.TransactionDt = Nothing
            End If
            ' The service's value is kept here with its original offset, so BusinessToService can
            ' recognise an unedited date and send it back unchanged.
            target.TransactionDtAsSaved = value.TransactionDt
            ' Unlike the other date entries, this one records the local TransactionDt, which is
            ' the value the screen edits.
            target.OriginalValues.Add("TransactionDt", target.TransactionDt)

            Return target
        End Function

#End Region

    End Class

    ''' <summary>
    ''' This maps a read-only card. The server computes these rows, so nothing is tracked.
    ''' </summary>
    Public Class EBTCardReadOnlyTranslator
        Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cEBTCardReadOnly,
                                       Services.Operations.BusinessObjects.EBTCardReadOnly)

#Region " ITranslator "

        ''' <summary>
        ''' Plain field copies in both directions: no audit stamps are set and no OriginalValues are
        ''' recorded.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As [Interface].BusinessEntities.cEBTCardReadOnly) As Services.Operations.BusinessObjects.EBTCardReadOnly
            Dim target As New Services.Operations.BusinessObjects.EBTCardReadOnly()

            target.ID = value.ID
            target.CardNr = value.CardNr
            target.IncF_ID = value.IncF_ID
            target.LA_ID = value.LA_ID
            target.Cln_ID = value.Cln_ID
            target.EBTTransactionTypeCd = value.EBTTransactionTypeCd

            Return target
        End Function

        ''' <summary>
        ''' Mirrors BusinessToService field for field, so a round trip returns the same values.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As Services.Operations.BusinessObjects.EBTCardReadOnly) As [Interface].BusinessEntities.cEBTCardReadOnly
            Dim target As New [Interface].BusinessEntities.cEBTCardReadOnly()

            target.ID = value.ID
            target.CardNr = value.CardNr
            target.IncF_ID = value.IncF_ID
            target.LA_ID = value.LA_ID
            target.Cln_ID = value.Cln_ID
            target.EBTTransactionTypeCd = value.EBTTransactionTypeCd

            Return target
        End Function

#End Region

    End Class
End Namespace
