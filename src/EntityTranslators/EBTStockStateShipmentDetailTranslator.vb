#Region "Imports Statements"

Imports TALMEBEX.Infrastructure
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Operations
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

#End Region

Namespace EntityTranslators

    ''' <summary>
    ''' Maps one shipment line item between the client entity and the service object. Outgoing, it
    ''' stamps who inserted or changed the row and when. Incoming, it records each loaded value in
    ''' OriginalValues for change tracking.
    ''' </summary>
    Public Class EBTStockStateShipmentDetailTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cEBTStockStateShipmentDetail, TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipmentDetail)

#Region "Variables"

		Private _stfpId As Guid
		Private _users As Dictionary(Of Guid, String)

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Initializes a new instance of the <see cref="EBTStockStateShipmentDetailTranslator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="EBTStockStateShipmentDetailTranslator" /> class.
		''' </summary>
		''' <param name="stfpId">The STFP ID.</param>
		''' <param name="users">The users.</param>
		''' <remarks></remarks>
		Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
			' An empty stfpId makes GetStfpID ask the login service. A Nothing users map makes
			' GetUserName fetch the whole map on first use.
			MyBase.New()
			_stfpId = stfpId
			_users = users
		End Sub

#End Region

#Region "Methods"

		'''<summary>
		'''Gets or sets the STFP ID.
		'''</summary>
		''' <value>
		''' The STFP ID.
		''' </value>
		Public Overridable Property StfpID As Guid
			Get
				Return _stfpId
			End Get
			Set(value As Guid)
				_stfpId = value
			End Set
		End Property

		''' <summary>
		''' Gets the STFP ID.
		''' </summary>
		''' <returns>The STFP ID.</returns>
		Private Function GetStfpID() As Guid
			Dim stfpId As Guid = Guid.Empty
			' While no id has been set through the constructor or StfpID, the login service is
			' asked on every call, because its result is not kept in _stfpId.
			If _stfpId.Equals(New Guid()) OrElse _stfpId.Equals(Guid.Empty) Then
				' Get the STFP ID from the login service.
				Dim loginService As ILoginService = New LoginService()
				stfpId = loginService.GetStfpID()
			Else
				stfpId = _stfpId
			End If
			Return stfpId
		End Function

		''' <summary>
		''' Gets the name of the user.
		''' </summary>
		''' <param name="id">The identifier.</param>
		''' <returns>The user name.</returns>
		Private Function GetUserName(id As Guid) As String
			Dim name As String = String.Empty
			' Check to see if we have a list of users.
			If _users Is Nothing Then
				' Go get the user names from the service
				Dim loginService As ILoginService = New LoginService()
				' The map is fetched once and kept for later lookups. If the service returns
				' Nothing, the next call fetches again. An id not in the map gives an empty
				' string.
				_users = loginService.GetUserNames()
			End If
			' Make sure we have some users before trying to get the name.
			If _users IsNot Nothing Then
				' Check to see if the user exists in the list.
				If _users.ContainsKey(id) Then
					' Get the name.
					name = _users(id)
				End If
			End If
			' Return the name.
			Return name
		End Function

		''' <summary>
        ''' Translates from business to service.
        ''' </summary>
        ''' <param name="service">The service.</param>
        ''' <param name="value">The value to translate.</param>
        ''' <returns>The translated service object.</returns>
		Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockStateShipmentDetail) As TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipmentDetail

			' Create the translated object.
			Dim _translatedObject As New TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipmentDetail()

			' Set the WICBusinessObject properties
			_translatedObject.isNew = value.isNew
			_translatedObject.isChanged = value.isChanged

            ' Set the properties.
            _translatedObject.ID = value.ID
            _translatedObject.ESSS_ID = value.ESSS_ID
            _translatedObject.BeginCardNr = value.BeginCardNr
            _translatedObject.ReceivedIn = value.ReceivedIn
            _translatedObject.NotReceivedReasonCd = value.NotReceivedReasonCd
            _translatedObject.Explanation = value.Explanation
            ' Insert stamps are set only for new rows. Existing rows keep the values they were
            ' loaded with.
            If value.isNew Then
                _translatedObject.InsertStfpID = Me.GetStfpID()
            Else
                _translatedObject.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' This is read separately from the ModifyDt stamp below, so on a new row the two
                ' can differ by a few ticks.
                _translatedObject.InsertDt = DateTime.UtcNow
            Else
                _translatedObject.InsertDt = value.InsertDt
            End If
            ' Modify stamps change for new or edited rows. An unchanged row sends its loaded
            ' values back as they are.
            If value.isChanged Or value.isNew Then
                _translatedObject.ModifyStfpID = Me.GetStfpID()
            Else
                _translatedObject.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                _translatedObject.ModifyDt = DateTime.UtcNow
            Else
                _translatedObject.ModifyDt = value.ModifyDt
            End If
            _translatedObject.Quantity = value.Quantity

            Return _translatedObject

		End Function

        ''' <summary>
        ''' Translates from service to business.
        ''' </summary>
        ''' <param name="service">The service.</param>
        ''' <param name="value">The value to translate.</param>
        ''' <returns>The translated business object.</returns>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipmentDetail) As TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockStateShipmentDetail

            ' Create the translated object.
            Dim _translatedObject As New cEBTStockStateShipmentDetail()

            ' Set the WICBusinessObject properties
            _translatedObject.OriginalValues.Clear()
            ' OriginalValues is cleared first, then gets one entry per field, keyed by property
            ' name and holding the value as received. The audit dates are kept in that raw form,
            ' not in local time.
            _translatedObject.ID = value.ID
            _translatedObject.OriginalValues.Add("ID", value.ID)
            _translatedObject.ESSS_ID = value.ESSS_ID
            _translatedObject.OriginalValues.Add("ESSS_ID", value.ESSS_ID)
            _translatedObject.BeginCardNr = value.BeginCardNr
            _translatedObject.OriginalValues.Add("BeginCardNr", value.BeginCardNr)
            _translatedObject.ReceivedIn = value.ReceivedIn
            _translatedObject.OriginalValues.Add("ReceivedIn", value.ReceivedIn)
            _translatedObject.NotReceivedReasonCd = value.NotReceivedReasonCd
            _translatedObject.OriginalValues.Add("NotReceivedReasonCd", value.NotReceivedReasonCd)
            _translatedObject.Explanation = value.Explanation
            _translatedObject.OriginalValues.Add("Explanation", value.Explanation)

            ' Audit history.
            _translatedObject.InsertStfpID = value.InsertStfpID
            _translatedObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            _translatedObject.InsertDt = value.InsertDt
            _translatedObject.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats a value of Unspecified kind as UTC and leaves a Local value
            ' unchanged.
            _translatedObject.LocalInsertDt = value.InsertDt.ToLocalTime()
            _translatedObject.ModifyStfpID = value.ModifyStfpID
            _translatedObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            _translatedObject.ModifiedUserName = GetUserName(value.ModifyStfpID)
            _translatedObject.ModifyDt = value.ModifyDt
            _translatedObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' This is formatted from the stored value without conversion, so it can name a
            ' different day than LocalModifiedDate. At 02:30 UTC on a machine five hours behind
            ' UTC, this shows the UTC day and LocalModifiedDate shows the previous day.
            _translatedObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            _translatedObject.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            _translatedObject.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")
            _translatedObject.Quantity = value.Quantity
            _translatedObject.OriginalValues.Add("Quantity", value.Quantity)

            Return _translatedObject

        End Function


#End Region

    End Class

End Namespace
