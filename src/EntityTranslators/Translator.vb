' Converts three kinds of records between client-side business entities and service-side objects,
' in both directions, through the shared translator base. Going to the service, each translator
' copies the fields and stamps audit data. Insert user and time are set only for new records, and
' modify user and time for new or changed ones; other records pass their stored values through.
' The current user id comes from the constructor or property, or else from a login service. Going
' back, each translator snapshots loaded values into OriginalValues, adds local-time and text
' copies of the dates, and looks up the modifier's name in a user map it fetches once and then
' keeps. Service-side dates are treated as UTC, and an AsSaved copy keeps that UTC value so an
' untouched date can be sent back exactly as loaded.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators
    ''' <summary>
    ''' Holds an optional current-user id and an optional user-name map, and falls back to the login
    ''' service for whichever is missing.
    ''' </summary>
    Public Class EBTStockLocalThresholdTranslator
        Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cEBTStockLocalThreshold,
                                       Services.Operations.BusinessObjects.EBTStockLocalThreshold)

#Region " Constructors "

        ''' <summary>
        ''' Leaves _stfpId at Guid.Empty and _users at Nothing, so both are resolved from the login
        ''' service when first needed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passing a non-empty id and a filled map lets a caller translating many rows avoid login
        ''' service calls; a Nothing map is still fetched on the first name lookup.
        ''' </summary>
        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region " Fields "

        ''' <summary>
        ''' Guid.Empty means no id was supplied, and GetStfpID then asks the login service instead.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Maps user id to display name; once filled it is reused for every later lookup on this
        ''' instance.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

#End Region

#Region " Properties "

        ''' <summary>
        ''' Setting this back to Guid.Empty restores the login service fallback in GetStfpID.
        ''' </summary>
        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region

#Region " Helper "

        ''' <summary>
        ''' The id from the login service is not stored, so without a supplied id a new record
        ''' causes two service calls here, one for the insert stamp and one for the modify stamp.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim result = Guid.Empty
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService()
                result = loginSvc.GetStfpID()
            Else
                result = _stfpId
            End If
            Return result
        End Function

        ''' <summary>
        ''' Returns an empty string when the id is not in the map or when the service returns no
        ''' map; in that second case the next call tries the service again.
        ''' </summary>
        Private Function GetUserName(id As Guid) As String
            Dim result As String = String.Empty
            If _users Is Nothing Then
                Dim loginSvc As ILoginService = New LoginService()
                _users = loginSvc.GetUserNames()
            End If

            If _users IsNot Nothing AndAlso _users.ContainsKey(id) Then
                result = _users(id)
            End If

            Return result
        End Function

#End Region

#Region " ITranslator "

        ''' <summary>
        ''' Builds the service object for saving. For example, a new record gets the current user
        ''' and UtcNow in both the insert and modify stamps. A changed record keeps its insert
        ''' stamps and gets fresh modify stamps, and an unchanged record copies all four.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As [Interface].BusinessEntities.cEBTStockLocalThreshold) As Services.Operations.BusinessObjects.EBTStockLocalThreshold
            Dim target As New Services.Operations.BusinessObjects.EBTStockLocalThreshold()

            target.isNew = value.isNew
            target.isChanged = value.isChanged
            target.ID = value.ID
            target.LA_ID = value.LA_ID
            target.Cln_ID = value.Cln_ID
            target.ReplenishmentQty = value.ReplenishmentQty
            target.OrderQty = value.OrderQty
            target.AlertIn = value.AlertIn

            ' Insert stamps are written only once, when the record is new; later saves carry the
            ' loaded values forward.
            If value.isNew Then
                target.InsertStfpID = GetStfpID()
            Else
                target.InsertStfpID = value.InsertStfpID
            End If

            ' UtcNow is read separately here and in the ModifyDt step, so InsertDt and ModifyDt on
            ' a new record can differ slightly.
            If value.isNew Then
                target.InsertDt = DateTime.UtcNow
            Else
                target.InsertDt = value.InsertDt
            End If

            ' isNew is included so a new record's modify stamps are filled as well, not left at
            ' their defaults.
            If value.isChanged Or value.isNew Then
                target.ModifyStfpID = GetStfpID()
            Else
                target.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyDt = DateTime.UtcNow
            Else
                target.ModifyDt = value.ModifyDt
            End If


            '08/04/2014 - When adding new records to the database, the .OrderDateAsSaved values get converted from Local (possibly
            '             EDT) to UTC (+4 hours); however, when updating records in the database (for the second time and subsequently),
            '             the .OrderDateAsSaved are set to the current .OrderDate, which is the true UTC value for that date; therefore,
            '             the test below determines whether or not .OrderDateAsSaved should be converted to UTC.

            If value.OrderDate IsNot Nothing AndAlso
               value.OrderDateAsSaved IsNot Nothing AndAlso
               value.OrderDateAsSaved.HasValue AndAlso
               value.OrderDateAsSaved.Value.ToLocalTime().Equals(value.OrderDate.Value) Then

                ' Reached only when the saved UTC value, converted to local time, equals
                ' OrderDate, so the user has not edited the date since loading. For example, a
                ' stored 14:00 UTC shown as 10:00 in a UTC-4 zone goes back as 14:00 if OrderDate
                ' is still 10:00; an edit to 11:00 is sent as 11:00 instead.
                target.OrderDate = value.OrderDateAsSaved
            ElseIf value.OrderDate IsNot Nothing OrElse value.OrderDateAsSaved IsNot Nothing Then
                ' When the match fails, the edited OrderDate is sent as it stands, so clearing
                ' OrderDate sends Nothing even if AsSaved still holds a date.
                target.OrderDate = value.OrderDate
            Else
                ' Only reached when both dates are Nothing, so the result here is Nothing.
                target.OrderDate = value.OrderDateAsSaved
            End If

            Return target
        End Function

        ''' <summary>
        ''' Builds a fresh client entity from a loaded service object; isNew and isChanged are not
        ''' set here, so they keep the entity's defaults.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As Services.Operations.BusinessObjects.EBTStockLocalThreshold) As [Interface].BusinessEntities.cEBTStockLocalThreshold
            Dim target As New [Interface].BusinessEntities.cEBTStockLocalThreshold()

            ' Emptied first so the snapshot holds only the values added below.
            target.OriginalValues.Clear()

            target.ID = value.ID
            target.OriginalValues.Add("ID", value.ID)

            target.LA_ID = value.LA_ID
            target.OriginalValues.Add("LA_ID", value.LA_ID)

            target.Cln_ID = value.Cln_ID
            target.OriginalValues.Add("Cln_ID", value.Cln_ID)

            target.ReplenishmentQty = value.ReplenishmentQty
            target.OriginalValues.Add("ReplenishmentQty", value.ReplenishmentQty)

            target.OrderQty = value.OrderQty
            target.OriginalValues.Add("OrderQty", value.OrderQty)

            target.AlertIn = value.AlertIn
            target.OriginalValues.Add("AlertIn", value.AlertIn)

            target.InsertStfpID = value.InsertStfpID
            target.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            target.InsertDt = value.InsertDt
            target.OriginalValues.Add("InsertDt", value.InsertDt)
            ' InsertDt stays as loaded, and the local copy exists only for display.
            target.LocalInsertDt = value.InsertDt.ToLocalTime()

            target.ModifyStfpID = value.ModifyStfpID
            target.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' On the first row of a translator with no map, this triggers the login service fetch;
            ' an unknown modifier gets an empty name.
            target.ModifiedUserName = GetUserName(value.ModifyStfpID)

            target.ModifyDt = value.ModifyDt
            target.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the UTC value, while LocalModifiedDate formats the local one,
            ' so near midnight they can show different days. For example, 02:00 UTC in a UTC-4
            ' zone falls on the previous local day; "/" in the pattern becomes the current
            ' culture's date separator.
            target.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            target.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            target.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            '06/22/2015
            ' Follow existing pattern, assign local values to ???Date property
            ' Also assign utc values to ???DateAsSaved property.

            If value.OrderDate.HasValue = True Then
                ' OrderDate becomes local for the user, and AsSaved keeps the UTC value for the
                ' comparison in BusinessToService; OrderDateDate is the UTC calendar day, not the
                ' local one.
                target.OrderDate = value.OrderDate.Value.ToLocalTime
                target.OrderDateAsSaved = value.OrderDate
                target.OrderDateDate = value.OrderDate.Value.Date
            Else
                ' A missing order date leaves all three properties empty.
                target.OrderDate = value.OrderDate
                target.OrderDateAsSaved = value.OrderDate
                target.OrderDateDate = Nothing
            End If
            ' Unlike the fields above, the snapshot holds the local OrderDate rather than the
            ' loaded UTC value, matching what the user sees.
            target.OriginalValues.Add("OrderDate", target.OrderDate)

            Return target
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Same user-id and user-name fallback and audit stamping as the threshold translator, applied
    ''' to adjustment records whose adjustment date is never Nothing.
    ''' </summary>
    Public Class EBTStockLocalAdjustmentTranslator
        Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cEBTStockLocalAdjustment,
                                       Services.Operations.BusinessObjects.EBTStockLocalAdjustment)

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Either argument may be empty or Nothing; the helpers below then fall back to the login
        ''' service.
        ''' </summary>
        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region " Fields "

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

#End Region

#Region " Properties "

        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region

#Region " Helper "

        ''' <summary>
        ''' Supplied id first, login service otherwise; the result is not stored.
        ''' </summary>
        Private Function GetStfpID() As Guid
            Dim result = Guid.Empty
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService()
                result = loginSvc.GetStfpID()
            Else
                result = _stfpId
            End If
            Return result
        End Function

        ''' <summary>
        ''' Fetches the map on first use and keeps it, returning an empty string for an unknown id.
        ''' </summary>
        Private Function GetUserName(id As Guid) As String
            Dim result As String = String.Empty
            If _users Is Nothing Then
                Dim loginSvc As ILoginService = New LoginService()
                _users = loginSvc.GetUserNames()
            End If

            If _users IsNot Nothing AndAlso _users.ContainsKey(id) Then
                result = _users(id)
            End If

            Return result
        End Function

#End Region

#Region " ITranslator "

        ''' <summary>
        ''' Copies the adjustment fields and applies the same insert and modify stamping rules as
        ''' the threshold translator.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As [Interface].BusinessEntities.cEBTStockLocalAdjustment) As Services.Operations.BusinessObjects.EBTStockLocalAdjustment
            Dim target As New Services.Operations.BusinessObjects.EBTStockLocalAdjustment()

            target.isNew = value.isNew
            target.isChanged = value.isChanged
            target.ID = value.ID
            target.LA_ID = value.LA_ID
            target.Cln_ID = value.Cln_ID
            target.AdjustmentQty = value.AdjustmentQty
            target.BeginCardNr = value.BeginCardNr
            target.AdjustmentReasonCd = value.AdjustmentReasonCd
            target.Explanation = value.Explanation

            If value.isNew Then
                target.InsertStfpID = GetStfpID()
            Else
                target.InsertStfpID = value.InsertStfpID
            End If

            If value.isNew Then
                target.InsertDt = DateTime.UtcNow
            Else
                target.InsertDt = value.InsertDt
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyStfpID = GetStfpID()
            Else
                target.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyDt = DateTime.UtcNow
            Else
                target.ModifyDt = value.ModifyDt
            End If


            '08/04/2014 - When adding new records to the database, the .AdjustmentDtAsSaved values get converted from Local (possibly
            '             EDT) to UTC (+4 hours); however, when updating records in the database (for the second time and subsequently),
            '             the .AdjustmentDtAsSaved are set to the current .AdjustmentDt, which is the true UTC value for that date; therefore,
            '             the test below determines whether or not .AdjustmentDtAsSaved should be converted to UTC.

            If value.AdjustmentDtAsSaved.ToLocalTime().Equals(value.AdjustmentDt) Then
                ' The adjustment date cannot be Nothing, so no null checks are needed. The stored
                ' UTC value goes back only when its local form still equals AdjustmentDt, meaning
                ' the user left it unchanged.
                target.AdjustmentDt = value.AdjustmentDtAsSaved
            Else
                ' An edited or mismatched AdjustmentDt is sent as it stands.
                target.AdjustmentDt = value.AdjustmentDt
            End If

            Return target
        End Function

        ''' <summary>
        ''' Mirrors the threshold load: snapshot each loaded field, add local and text date copies,
        ''' and resolve the modifier's name.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As Services.Operations.BusinessObjects.EBTStockLocalAdjustment) As [Interface].BusinessEntities.cEBTStockLocalAdjustment
            Dim target As New [Interface].BusinessEntities.cEBTStockLocalAdjustment()

            target.OriginalValues.Clear()

            target.ID = value.ID
            target.OriginalValues.Add("ID", value.ID)

            target.LA_ID = value.LA_ID
            target.OriginalValues.Add("LA_ID", value.LA_ID)

            target.Cln_ID = value.Cln_ID
            target.OriginalValues.Add("Cln_ID", value.Cln_ID)

            target.AdjustmentQty = value.AdjustmentQty
            target.OriginalValues.Add("AdjustmentQty", value.AdjustmentQty)

            target.BeginCardNr = value.BeginCardNr
            target.OriginalValues.Add("BeginCardNr", value.BeginCardNr)

            target.AdjustmentReasonCd = value.AdjustmentReasonCd
            target.OriginalValues.Add("AdjustmentReasonCd", value.AdjustmentReasonCd)

            target.Explanation = value.Explanation
            target.OriginalValues.Add("Explanation", value.Explanation)

            target.InsertStfpID = value.InsertStfpID
            target.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            target.InsertDt = value.InsertDt
            target.OriginalValues.Add("InsertDt", value.InsertDt)
            target.LocalInsertDt = value.InsertDt.ToLocalTime()

            target.ModifyStfpID = value.ModifyStfpID
            target.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            target.ModifiedUserName = GetUserName(value.ModifyStfpID)

            target.ModifyDt = value.ModifyDt
            target.OriginalValues.Add("ModifyDt", value.ModifyDt)
            target.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            target.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            target.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            ' AdjustmentDt is shown in local time, AdjustmentDtAsSaved keeps the UTC value for the
            ' save comparison, and AdjustmentDtDate is the UTC calendar day.
            target.AdjustmentDt = value.AdjustmentDt.ToLocalTime
            target.AdjustmentDtAsSaved = value.AdjustmentDt
            target.AdjustmentDtDate = value.AdjustmentDt.Date
            ' The snapshot records the local AdjustmentDt, the same value the user sees.
            target.OriginalValues.Add("AdjustmentDt", target.AdjustmentDt)

            Return target
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Besides the card's own fields and audit stamps, this translator passes both transaction
    ''' lists through the shared translation service in each direction.
    ''' </summary>
    Public Class EBTCardTranslator
        Inherits EntityMapperTranslator(Of [Interface].BusinessEntities.cEBTCard,
                                       Services.Operations.BusinessObjects.EBTCard)

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region " Fields "

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

#End Region

#Region " Properties "

        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region

#Region " Helper "

        Private Function GetStfpID() As Guid
            Dim result = Guid.Empty
            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then
                Dim loginSvc As ILoginService = New LoginService()
                result = loginSvc.GetStfpID()
            Else
                result = _stfpId
            End If
            Return result
        End Function

        Private Function GetUserName(id As Guid) As String
            Dim result As String = String.Empty
            If _users Is Nothing Then
                Dim loginSvc As ILoginService = New LoginService()
                _users = loginSvc.GetUserNames()
            End If

            If _users IsNot Nothing AndAlso _users.ContainsKey(id) Then
                result = _users(id)
            End If

            Return result
        End Function

#End Region

#Region " ITranslator "

        ''' <summary>
        ''' Stamps the card's audit fields here; the child transactions get whatever stamping their
        ''' own translator applies.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As [Interface].BusinessEntities.cEBTCard) As Services.Operations.BusinessObjects.EBTCard
            Dim target As New Services.Operations.BusinessObjects.EBTCard()

            target.isNew = value.isNew
            target.isChanged = value.isChanged
            target.ID = value.ID
            target.CardNr = value.CardNr
            target.IncF_ID = value.IncF_ID

            If value.isNew Then
                target.InsertStfpID = GetStfpID()
            Else
                target.InsertStfpID = value.InsertStfpID
            End If

            If value.isNew Then
                target.InsertDt = DateTime.UtcNow
            Else
                target.InsertDt = value.InsertDt
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyStfpID = GetStfpID()
            Else
                target.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                target.ModifyDt = DateTime.UtcNow
            Else
                target.ModifyDt = value.ModifyDt
            End If

            ' Both client lists must be non-Nothing, because ToArray is called on them directly;
            ' the current and deleted transactions travel as separate arrays.
            target.EBTCardTransactionList = service.Translate(Of Services.Operations.BusinessObjects.EBTCardTransaction())(value.cEBTCardTransactionList.ToArray())
            target.EBTCardTransactionDeletedList = service.Translate(Of Services.Operations.BusinessObjects.EBTCardTransaction())(value.cEBTCardTransactionDeletedList.ToArray())

            Return target
        End Function

        ''' <summary>
        ''' Loads the card's fields with the same snapshot and date handling as the other
        ''' translators, then rebuilds both transaction lists.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As Services.Operations.BusinessObjects.EBTCard) As [Interface].BusinessEntities.cEBTCard
            Dim target As New [Interface].BusinessEntities.cEBTCard()

            target.OriginalValues.Clear()

            target.ID = value.ID
            target.OriginalValues.Add("ID", value.ID)

            target.CardNr = value.CardNr
            target.OriginalValues.Add("CardNr", value.CardNr)

            target.IncF_ID = value.IncF_ID
            target.OriginalValues.Add("IncF_ID", value.IncF_ID)

            target.InsertStfpID = value.InsertStfpID
            target.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            target.InsertDt = value.InsertDt
            target.OriginalValues.Add("InsertDt", value.InsertDt)
            target.LocalInsertDt = value.InsertDt.ToLocalTime()

            target.ModifyStfpID = value.ModifyStfpID
            target.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            target.ModifiedUserName = GetUserName(value.ModifyStfpID)

            target.ModifyDt = value.ModifyDt
            target.OriginalValues.Add("ModifyDt", value.ModifyDt)
            target.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            target.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            target.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            ' Translated arrays are wrapped in new ClientList instances, so the card gets its own
            ' lists rather than the service arrays.
            Dim EBTCardTransactionList = service.Translate(Of [Interface].BusinessEntities.cEBTCardTransaction())(value.EBTCardTransactionList)
            target.cEBTCardTransactionList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTCardTransaction)(EBTCardTransactionList)

            ' Deleted transactions are rebuilt into their own list, keeping them apart from the
            ' current ones.
            Dim EBTCardTransactionListDeletedList = service.Translate(Of [Interface].BusinessEntities.cEBTCardTransaction())(value.EBTCardTransactionDeletedList)
            target.cEBTCardTransactionDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of [Interface].BusinessEntities.cEBTCardTransaction)(EBTCardTransactionListDeletedList)

            Return target
        End Function

#End Region

    End Class
End Namespace
