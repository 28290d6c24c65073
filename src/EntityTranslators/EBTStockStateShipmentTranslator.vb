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
    ''' Maps a shipment header and its two detail lists between the client entity and the service
    ''' object. It applies the same audit stamping and change tracking as the detail translator, and
    ''' converts shipped and received times between stored and local form.
    ''' </summary>
    Public Class EBTStockStateShipmentTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of cEBTStockStateShipment, TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipment)

#Region "Variables"

		Private _stfpId As Guid
		Private _users As Dictionary(Of Guid, String)

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Initializes a new instance of the <see cref="EBTStockStateShipmentTranslator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="EBTStockStateShipmentTranslator" /> class.
		''' </summary>
		''' <param name="stfpId">The STFP ID.</param>
		''' <param name="users">The users.</param>
		''' <remarks></remarks>
		Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
			MyBase.New()
			_stfpId = stfpId
			' An empty stfpId makes GetStfpID ask the login service. A Nothing users map makes
			' GetUserName fetch the whole map on first use.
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
			' While no id has been set, the login service is asked on every call, because its
			' result is not kept in _stfpId.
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
				' The map is fetched once and kept. If the service returns Nothing, the next call
				' fetches again. An unknown id gives an empty string.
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
		Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockStateShipment) As TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipment

			' Create the translated object.
			Dim _translatedObject As New TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipment()

			' Set the WICBusinessObject properties
			_translatedObject.isNew = value.isNew
			_translatedObject.isChanged = value.isChanged

            ' Set the properties.
            _translatedObject.ID = value.ID
            _translatedObject.LA_ID = value.LA_ID
            _translatedObject.Cln_ID = value.Cln_ID
            _translatedObject.BeginCardNr = value.BeginCardNr
            _translatedObject.UpdateStfpID = value.UpdateStfpID
            _translatedObject.VerifyStfpID = value.VerifyStfpID
            ' Insert stamps are set only for new records. Modify stamps are set for new or edited
            ' ones. All other records send back their loaded stamps.
            If value.isNew Then
                _translatedObject.InsertStfpID = Me.GetStfpID()
            Else
                _translatedObject.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                _translatedObject.InsertDt = DateTime.UtcNow
            Else
                _translatedObject.InsertDt = value.InsertDt
            End If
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

			' ShippedDtAsSaved holds the value as loaded and ShippedDt its local-time form. If
			' converting the saved value still gives the shown value, the date was not edited, so
			' the saved value goes back untouched instead of being converted a second time.
			' Otherwise the shown value is sent as it stands.
			If value.ShippedDtAsSaved.ToLocalTime().Equals(value.ShippedDt) Then
				_translatedObject.ShippedDt = value.ShippedDtAsSaved
			Else
				_translatedObject.ShippedDt = value.ShippedDt
			End If

			' The nullable received date follows the same rule. The saved value goes back when
			' both are empty, or when both are set and match after conversion. If only one side is
			' set, the shown value is sent, so a cleared date goes out as Nothing.
			If ((value.ReceivedDt.HasValue AndAlso value.ReceivedDtAsSaved.HasValue AndAlso value.ReceivedDtAsSaved.Value.ToLocalTime.Equals(value.ReceivedDt.Value)) OrElse (Not value.ReceivedDt.HasValue AndAlso Not value.ReceivedDtAsSaved.HasValue)) Then
				_translatedObject.ReceivedDt = value.ReceivedDtAsSaved
			Else
				_translatedObject.ReceivedDt = value.ReceivedDt
			End If

			' Set the list of items to be saved.
			_translatedObject.EBTStockStateShipmentDetailList = service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipmentDetail())(value.cEBTStockStateShipmentDetailList.ToArray())
			_translatedObject.EBTStockStateShipmentDetailDeletedList = service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipmentDetail())(value.cEBTStockStateShipmentDetailDeletedList.ToArray())

            Return _translatedObject

		End Function

        ''' <summary>
        ''' Translates from service to business.
        ''' </summary>
        ''' <param name="service">The service.</param>
        ''' <param name="value">The value to translate.</param>
        ''' <returns>The translated business object.</returns>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.Operations.BusinessObjects.EBTStockStateShipment) As TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockStateShipment

            ' Create the translated object.
            Dim _translatedObject As New cEBTStockStateShipment()

            ' Set the WICBusinessObject properties
            _translatedObject.OriginalValues.Clear()
            ' The snapshot is cleared first and then gets one entry per field, keyed by property
            ' name. Audit values are stored as received from the service.
            _translatedObject.ID = value.ID
            _translatedObject.OriginalValues.Add("ID", value.ID)
            _translatedObject.LA_ID = value.LA_ID
            _translatedObject.OriginalValues.Add("LA_ID", value.LA_ID)
            _translatedObject.Cln_ID = value.Cln_ID
            _translatedObject.OriginalValues.Add("Cln_ID", value.Cln_ID)
            _translatedObject.BeginCardNr = value.BeginCardNr
            _translatedObject.OriginalValues.Add("BeginCardNr", value.BeginCardNr)
            _translatedObject.UpdateStfpID = value.UpdateStfpID
            _translatedObject.OriginalValues.Add("UpdateStfpID", value.UpdateStfpID)
            _translatedObject.VerifyStfpID = value.VerifyStfpID
            _translatedObject.OriginalValues.Add("VerifyStfpID", value.VerifyStfpID)

            ' Audit history.
            _translatedObject.InsertStfpID = value.InsertStfpID
            _translatedObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            _translatedObject.InsertDt = value.InsertDt
            _translatedObject.OriginalValues.Add("InsertDt", value.InsertDt)
            _translatedObject.LocalInsertDt = value.InsertDt.ToLocalTime()
            _translatedObject.ModifyStfpID = value.ModifyStfpID
            _translatedObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            _translatedObject.ModifiedUserName = GetUserName(value.ModifyStfpID)
            _translatedObject.ModifyDt = value.ModifyDt
            _translatedObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
            _translatedObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            _translatedObject.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            _translatedObject.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")
            _translatedObject.Quantity = value.Quantity
            _translatedObject.OriginalValues.Add("Quantity", value.Quantity)

            ' Shipped date and time.
            _translatedObject.ShippedDt = value.ShippedDt.ToLocalTime()
            _translatedObject.ShippedDtAsSaved = value.ShippedDt
            _translatedObject.ShippedDtDate = value.ShippedDt.Date
            ' Unlike the audit dates, the snapshot holds the local shipped and received times, the
            ' same form the screen shows.
            _translatedObject.OriginalValues.Add("ShippedDt", _translatedObject.ShippedDt)

			' Received date and time.
			If value.ReceivedDt.HasValue Then
				_translatedObject.ReceivedDt = value.ReceivedDt.Value.ToLocalTime()
				_translatedObject.ReceivedDtAsSaved = value.ReceivedDt
				_translatedObject.ReceivedDtDate = value.ReceivedDt.Value.Date
			Else
				' With no received date, all three received fields are left empty.
				_translatedObject.ReceivedDt = value.ReceivedDt
				_translatedObject.ReceivedDtAsSaved = value.ReceivedDt
				_translatedObject.ReceivedDtDate = Nothing
			End If
			_translatedObject.OriginalValues.Add("ReceivedDt", _translatedObject.ReceivedDt)

			' Translate the EBT Stock State Shipment Detail list.
			Dim detailList As cEBTStockStateShipmentDetail() = service.Translate(Of cEBTStockStateShipmentDetail())(value.EBTStockStateShipmentDetailList)
			' Current and deleted details are wrapped in separate ClientList objects, keeping the
			' two lists apart on the client side.
			_translatedObject.cEBTStockStateShipmentDetailList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cEBTStockStateShipmentDetail)(detailList)
			Dim detailDeleteList As cEBTStockStateShipmentDetail() = service.Translate(Of cEBTStockStateShipmentDetail())(value.EBTStockStateShipmentDetailDeletedList)
			_translatedObject.cEBTStockStateShipmentDetailDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cEBTStockStateShipmentDetail)(detailDeleteList)

            Return _translatedObject

        End Function

#End Region

    End Class

End Namespace
