' Runs the shipment-receiving screen for LA/Clinic EBT card stock. OnViewReady loads the stock
' dataset from WorkItem state or from the operation service. GetData fills in staff and agency
' names and keeps only shipments the user's unit security allows in ShipmentList, which the view
' binds to. On save, UpdateEBTCardList expands each new receiving detail (begin card number plus
' quantity) into read-only cards found by binary search, then creates or updates card entities and
' transactions in the dataset before it is translated and sent back. GetSupportData must run
' before OnViewReady, because GetData waits on the tasks it starts. The "LA/Clinic EBT" event flag
' switches closing from a save prompt to keeping the dataset in WorkItem state.
Imports TALMEBEX.Infrastructure.Interface
Imports System.ComponentModel
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.OperationProxyService.OperationServices
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.UserController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LAClinicEBTInventory.Interface
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports EDIS
Imports EDISDataDefinitions
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker

Imports System.String
Imports System.Collections.Concurrent
Imports TALMEBEX.CardReaderTextController.Interface
Imports TALMEBEX.CardReaderTextController.Interface.Services
Imports TALMEBEX.EDISController.Interface
Imports TALMEBEX.EDISController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.SystemParameterController.Interface
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports System.Runtime.CompilerServices


Public Class LAClinicEBTShipmentPresenter
    Inherits TALMEBEX.Infrastructure.Interface.Presenter(Of ILAClinicEBTShipment)

    ''' <summary>
    ''' Operation proxy used by OnViewReady to read the stock dataset and by Save to send it back.
    ''' </summary>
    Dim _operationService As IOperationProxyService

    Private _translator As IEntityTranslatorService
    Private _codeService As ICodeService
    Private _userService As IUserService
    Private _loginService As ILoginService
    Private _LAClinicService As ILocalAgencyService
    Private _sysParamService As ISystemParameterService
    ''' <summary>
    ''' Accumulated validation text. Save and CheckAndSave refuse to go on while it holds any text.
    ''' Validate replaces it on every call, and ClearErrorMessages empties it.
    ''' </summary>
    Dim _strErrorMsg As System.Text.StringBuilder = New System.Text.StringBuilder
    ''' <summary>
    ''' Running sum of detail quantities inside Validate. It is reset to zero at the end of each
    ''' call, so it only has meaning during that call.
    ''' </summary>
    Dim _totalQuantity As Integer
    Dim _viewName As String
    Dim _isValid As Boolean
    ''' <summary>
    ''' Shipments that passed the security check in GetData. Save clears the list and rebuilds it
    ''' after a successful save.
    ''' </summary>
    Private _shipmentList As ClientList(Of cEBTStockStateShipment) = New ClientList(Of cEBTStockStateShipment)
    ''' <summary>
    ''' Client-side dataset holding shipments, cards, read-only cards and transactions. It is
    ''' Nothing until OnViewReady runs and again after OnCloseView.
    ''' </summary>
    Private _LAClinicEBTDatasetEntity As cLAClinicEBTStockDatasetEntity
    ''' <summary>
    ''' Filled by the background task started in GetSupportData and read by GetData once that task
    ''' has finished.
    ''' </summary>
    Private _agencyClinics As ClientList(Of cLocalAgency)
    ''' <summary>
    ''' Filled by the second background task in GetSupportData. GetData uses it to turn staff ids
    ''' into user ids.
    ''' </summary>
    Private _users As ClientList(Of UserController.Interface.BusinessEntities.cStaffPerson)
    ''' <summary>
    ''' Check digit helper that GetCardTrans uses to build each following card number in a shipment
    ''' range.
    ''' </summary>
    Dim _checkDigit As New checkDigitAlgorithms
    ''' <summary>
    ''' Set True by the "LA/Clinic EBT" subscription. While it is True, Save skips UpdateEBTCardList
    ''' and CheckAndSave keeps the dataset in WorkItem state instead of prompting to save.
    ''' CheckAndSave always sets it back to False.
    ''' </summary>
    Dim _laClinicEBTSelected As Boolean = False


    ''' <summary>
    ''' Card number held for the view. Only a successful GetEBTCard read or the EBTCard setter
    ''' changes it.
    ''' </summary>
    Private _ebtCardNumber As String
    Private _ebtDeliveryMethod As String
    Private _cardInventoryIsInWIC As String
    ''' <summary>
    ''' Cached staff id from the login service. It is fetched again on each read while it is still
    ''' empty.
    ''' </summary>
    Private _staffPersonId As Guid
    Private _userName As String
    ''' <summary>
    ''' Task that loads _agencyClinics. GetData spins on it, so it must exist before GetData runs.
    ''' </summary>
    Private _laTask As System.Threading.Tasks.Task
    Private _userTask As System.Threading.Tasks.Task

    ''' <summary>
    ''' Lazily cached reader prompt texts. While the service returns nothing they stay empty and are
    ''' looked up again on the next read.
    ''' </summary>
    Private _edisInsertText As String
    Private _edisInitializeText As String

    Private _cardReaderTextService As ICardReaderTextService
    Private _edisService As IEDISService
    ''' <summary>
    ''' Read-only reader texts, loaded on the first GetEBTCard call and then pushed to the EDIS by
    ''' SetCardReaderText.
    ''' </summary>
    Private _cardReaderTextList As New ClientList(Of cCardReaderTextReadOnly)

#Region "    Events Coming Into This Presenter"

    ''' <summary>
    ''' Subscribe to EBT Card node selected event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    <EventSubscription("LA/Clinic EBT", Thread:=ThreadOption.UserInterface)> _
    Public Sub LAClinicEBTNodeSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only records the selection. The flag takes effect later, in Save and CheckAndSave.
        _laClinicEBTSelected = True
    End Sub

#End Region

#Region "    Events Going Out From This Presenter"

    ''' <summary>
    ''' This event will display a status in the shell under StatusLabel
    ''' </summary>
    ''' <remarks></remarks>
    <EventPublication("StatusUpdate", PublicationScope.Global)>
    Public Event ShowStatusMessage As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of String))


    ''' <summary>
    ''' This event will display a status in the shell under StatusLabel
    ''' </summary>
    ''' <remarks></remarks>
    <EventPublication("StatusUpdateWithLock", PublicationScope.Global)> _
    Public Event ShowStatusMessageWithLock As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean))

    ''' <summary>
    ''' This event will send a collection of messages to the shell
    ''' </summary>
    ''' <remarks></remarks>
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))

    ''' <summary>
    ''' Publish EBT Card node selected event
    ''' </summary>
    ''' <remarks></remarks>
    <EventPublication("LA/Clinic EBT", PublicationScope.Global)>
    Public Event LAClinicEBTSelected As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))

#End Region

#Region "    Properties Accessible Through This Presenter"

    Public ReadOnly Property Data() As cLAClinicEBTStockDatasetEntity
        Get
            ' Returns the live dataset rather than a copy. CheckAndSave reads CheckIfSaveNeeded
            ' through this property.
            Return _LAClinicEBTDatasetEntity
        End Get
    End Property

    Public ReadOnly Property NotReceivedReason() As CodeController.Interface.BusinessEntities.cCodeType
        Get
            ' Not cached, so every read goes back to the code service for the not-received reason
            ' list.
            Return _codeService.GetCodeList(WICEnums.CodeSourceEnum.EBTCardTranNotReceivedReason, True)
        End Get
    End Property

    Public ReadOnly Property LocalAgencyList As ClientList(Of cLocalAgency)
        Get
            ' Calls the service on every read. This is separate from _agencyClinics, which GetData
            ' fills once through GetSupportData.
            Return _LAClinicService.GetMyLocalAgencies()
        End Get
    End Property

    Public Property ShipmentList As ClientList(Of cEBTStockStateShipment)
        Get
            Return _shipmentList
        End Get
        Set(ByVal Value As ClientList(Of cEBTStockStateShipment))
            _shipmentList = Value
        End Set
    End Property

    Public Property isValid() As Boolean
        Get
            Return _isValid
        End Get
        Set(ByVal Value As Boolean)
            _isValid = Value
        End Set
    End Property

    Public ReadOnly Property UserName() As String
        Get
            ' Lazy cache: the first read with a null or empty user name fetches the id from the
            ' login service and keeps it.
            If String.IsNullOrEmpty(_userName) = True Then _userName = _loginService.GetUserID()
            Return _userName
        End Get
    End Property

    Public ReadOnly Property stfpID() As Guid
        Get
            ' A Guid is a structure, so the Nothing test compares against the default value, which
            ' is the same as Guid.Empty. The login service is asked again on each read until a
            ' non-empty id comes back.
            If (_staffPersonId.Equals(Nothing) Or _staffPersonId.Equals(Guid.Empty) = True) Then
                _staffPersonId = _loginService.GetStfpID()
            End If
            Return _staffPersonId
        End Get
    End Property

    Public ReadOnly Property viewName() As String
        Get
            ' This fixed title is also the unit name that Setsecurity passes to the security
            ' service, so renaming it changes which permissions are looked up.
            _viewName = "LA/Clinic EBT Card Inventory - Shipment Receiving"
            Return _viewName
        End Get
    End Property

    Public Property EBTCard() As String
        Get
            Return _ebtCardNumber
        End Get
        Set(ByVal Value As String)
            _ebtCardNumber = Value
        End Set
    End Property

    Private ReadOnly Property EDISInsertText() As String
        Get
            If String.IsNullOrWhiteSpace(_edisInsertText) Then

                ' Takes the first English "Insert_Card" entry. GetEBTCard shows it in the shell
                ' status while a card is being read.
                Dim cardReaderTexts = _cardReaderTextService.GetCardReaderText("ENGL", "Insert_Card")

                If cardReaderTexts IsNot Nothing AndAlso cardReaderTexts.Count > 0 Then
                    Dim cardReaderText = cardReaderTexts(0)
                    _edisInsertText = cardReaderText.DisplayText
                End If

            End If
            Return _edisInsertText
        End Get

    End Property

    Private ReadOnly Property EDISInitializeText() As String
        Get
            If String.IsNullOrWhiteSpace(_edisInitializeText) Then

                ' Takes the first English "Default" entry. GetEBTCard sends it to the EDIS display
                ' after each read attempt.
                Dim cardReaderTexts = _cardReaderTextService.GetCardReaderText("ENGL", "Default")

                If cardReaderTexts IsNot Nothing AndAlso cardReaderTexts.Count > 0 Then
                    Dim cardReaderText = cardReaderTexts(0)
                    _edisInitializeText = cardReaderText.DisplayText
                End If
            End If
            Return _edisInitializeText

        End Get
    End Property

    Public ReadOnly Property CardInventoryIsInWIC() As String
        Get
            If String.IsNullOrWhiteSpace(_cardInventoryIsInWIC) Then
                Dim isCardInventoryInWICValue As SystemParameterController.Interface.BusinessEntities.cSystemParameter = _sysParamService.GetSystemParameter("EBT.CardInventoryIsInWICSystem")
                ' Falls back to "NO" when the parameter has no character value, so after the first
                ' read this property never returns blank.
                If Not String.IsNullOrWhiteSpace(isCardInventoryInWICValue.CharacterValue) Then
                    _cardInventoryIsInWIC = isCardInventoryInWICValue.CharacterValue
                Else
                    _cardInventoryIsInWIC = "NO"
                End If
            End If
            Return _cardInventoryIsInWIC
        End Get
    End Property

    ' System param for ebt delivery method config
    Public ReadOnly Property EBTDeliveryMethod() As String
        Get
            If String.IsNullOrWhiteSpace(_ebtDeliveryMethod) Then
                Dim ebtDeliveryMethodValue As SystemParameterController.Interface.BusinessEntities.cSystemParameter = _sysParamService.GetSystemParameter("EBT.EBTDeliveryMethod")
                ' Unlike CardInventoryIsInWIC there is no fallback here: a blank parameter leaves
                ' the field Nothing, and the lookup repeats on every read.
                If Not String.IsNullOrWhiteSpace(ebtDeliveryMethodValue.CharacterValue) Then
                    _ebtDeliveryMethod = ebtDeliveryMethodValue.CharacterValue
                End If
            End If
            Return _ebtDeliveryMethod
        End Get
    End Property

#End Region


#Region "    Methods"

    ''' <summary>
    ''' Asks the security service for the permission on this view's unit name for the given LA and,
    ''' optionally, a clinic. Pass Nothing as clinicId for LA-level access. GetData caches the
    ''' results per agency or clinic name.
    ''' </summary>
    Public Function Setsecurity(ByVal LAID As Guid, ByVal clinicId As Nullable(Of Guid)) As IUnitAccess
        Return _
            WorkItem.Services.Get(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(True).GetUnitPermission(viewName, LAID, clinicId)
    End Function


    ''' <summary>
    ''' The operation proxy and entity translator are injected here. All other services arrive
    ''' afterwards through the ServiceDependency setters below.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal operationService As IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        ' Here's the translation service for EF to present layer
        _translator = translator

        ' Here's the business object Operation Proxy we will use to retrieve data from the server
        _operationService = operationService
    End Sub

    ''' <summary>
    ''' Set from WorkItem SmartPart
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <ServiceDependency()> _
    Public WriteOnly Property codeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property UserService() As UserController.Interface.Services.IUserService
        Set(ByVal value As UserController.Interface.Services.IUserService)
            _userService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property LAClinicService() As LAClinicCountiesController.Interface.Services.ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _LAClinicService = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property loginService() As ILoginService
        Set(ByVal value As LoginController.Interface.Services.ILoginService)
            _loginService = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property CardReaderTextService As ICardReaderTextService
        Set(value As ICardReaderTextService)
            _cardReaderTextService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property EDISService As IEDISService
        Set(value As IEDISService)
            _edisService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property sysParamService() As ISystemParameterService
        Set(ByVal value As SystemParameterController.Interface.Services.ISystemParameterService)
            _sysParamService = value
        End Set
    End Property

    Public Overrides Sub OnViewReady()
        Try
            ' The True flag goes with the busy message, and the Finally block sends False with
            ' "Ready". DoEvents lets the shell repaint before the slow load starts.
            RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Getting LA/Clinic EBT Shipments...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)
            MyBase.OnViewReady()
            ' Registers the shell save task. The ampersand in "&Save" marks the WinForms access
            ' key.
            AddSaveTask("Save", "&Save")

            ' Get EBT Card data and other related data from the state.
            _LAClinicEBTDatasetEntity = CType(WorkItem.State("LAClinicEBTDatasetEntity"), cLAClinicEBTStockDatasetEntity)

            ' If none is returned from the state, we will get some
            If _LAClinicEBTDatasetEntity Is Nothing Then
                ' Reached only when no dataset is waiting in WorkItem state, for example one
                ' stored by CheckAndSave. Otherwise the stored one is reused without a server
                ' call.
                Dim readItem As TALMEBEX.Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity = _operationService.GetLAClinicEBTStock()
                _LAClinicEBTDatasetEntity = _translator.Translate(Of cLAClinicEBTStockDatasetEntity)(readItem)
            End If

            ' GetData needs both the dataset loaded above and the tasks from GetSupportData. The
            ' view binds only after ShipmentList has been filled.
            GetData()

            View.bindData()
            View.setFocus()

            ShowSystemMessage()
        Catch
            ' Exceptions propagate unchanged. The Finally block still restores "Ready" and the
            ' default cursor.
            Throw
        Finally
            RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Ready", False))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)
        End Try
    End Sub

    Public Sub GetSupportData()

        ' Both lookups run on thread-pool tasks, so the fields are set at some later time. GetData
        ' waits for each task only when its field is still Nothing.
        _laTask = System.Threading.Tasks.Task.Factory.StartNew(Sub()
                                                                   _agencyClinics = _LAClinicService.GetLocalAgencies()
                                                               End Sub)

        _userTask = System.Threading.Tasks.Task.Factory.StartNew(Sub()
                                                                     _users = _userService.GetAllUsers()
                                                                 End Sub)
    End Sub

    Public Function createShipmentDetail(ByVal shipmentID As Guid) As TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockStateShipmentDetail
        ' Builds a blank receiving detail tied to the given shipment id, passing True to the
        ' detail constructor.
        Return New cEBTStockStateShipmentDetail(True, shipmentID)
    End Function

    Private Sub GetData()

        ' This routine will make sure the update id and verify ids are showing the right name.
        ' Also, it will filter the received shipment down to only those we want to show based
        ' on the recipient and the recievers

        Dim updateIdList As New Dictionary(Of Guid, String)
        ' Keyed by clinic name or LA display name, so each unit is sent to Setsecurity only once
        ' per GetData run. Two units that share a display name would share one permission.
        Dim securityStore As New Dictionary(Of String, IUnitAccess)

        'Make sure we get the agency clinics
        If _agencyClinics Is Nothing Then System.Threading.SpinWait.SpinUntil(Function() _laTask.IsCompleted OrElse _laTask.IsFaulted OrElse _laTask.IsCanceled)

        If _users Is Nothing Then System.Threading.SpinWait.SpinUntil(Function() _userTask.IsCompleted OrElse _userTask.IsFaulted OrElse _userTask.IsCanceled)

        _LAClinicEBTDatasetEntity.cEBTStockStateShipmentList.ForEach(Sub(shippeditem)
                                                                         Dim la As cLocalAgency

                                                                         ' The id is nullable. A Nothing value makes the
                                                                         ' comparison Nothing, which If treats as False, so
                                                                         ' both missing and empty ids are skipped.
                                                                         If shippeditem.UpdateStfpID <> Guid.Empty Then
                                                                             ' updateIdList is shared by update and verify ids,
                                                                             ' so a staff member who appears in either role is
                                                                             ' looked up in _users only once. First throws if no
                                                                             ' user has that id.
                                                                             If updateIdList.ContainsKey(shippeditem.UpdateStfpID.Value) Then
                                                                                 shippeditem.UpdatedBy = updateIdList(shippeditem.UpdateStfpID.Value)
                                                                             Else
                                                                                 ' Get the code name from the codeid
                                                                                 shippeditem.UpdatedBy = _users.First(Function(user) user.ID.Equals(shippeditem.UpdateStfpID)).UserID
                                                                                 updateIdList.Add(shippeditem.UpdateStfpID.Value, shippeditem.UpdatedBy)
                                                                             End If
                                                                         End If

                                                                         If shippeditem.VerifyStfpID <> Guid.Empty Then
                                                                             If updateIdList.ContainsKey(shippeditem.VerifyStfpID.Value) Then
                                                                                 shippeditem.VerifiedBy = updateIdList(shippeditem.VerifyStfpID.Value)
                                                                             Else
                                                                                 ' Get the code name from the codeid
                                                                                 shippeditem.VerifiedBy = _users.First(Function(user) user.ID.Equals(shippeditem.VerifyStfpID)).UserID
                                                                                 updateIdList.Add(shippeditem.VerifyStfpID.Value, shippeditem.VerifiedBy)
                                                                             End If
                                                                         End If

                                                                         ' Builds the LA display name from the agency number
                                                                         ' and name; for example 12 and "North" give "12
                                                                         ' North". This name also serves as the security
                                                                         ' cache key below.
                                                                         la = _agencyClinics.First(Function(item) item.ID.Equals(shippeditem.LA_ID))
                                                                         If la IsNot Nothing Then
                                                                             shippeditem.LAName = CType(la.FFLocalAgencyID, String) + " " + la.Name
                                                                         End If

                                                                         Dim security As IUnitAccess = Nothing

                                                                         ' A shipment with a non-empty clinic id is checked
                                                                         ' at clinic level. Its clinic display name is taken
                                                                         ' from the agency's clinic list.
                                                                         If Not shippeditem.Cln_ID Is Nothing AndAlso shippeditem.Cln_ID.Value <> Guid.Empty Then
                                                                             'this clinic level selected
                                                                             shippeditem.ClinicName = la.cClinicListList.First(Function(item) item.ID.Equals(shippeditem.Cln_ID)).ClinicFFID_ClinicName
                                                                             If securityStore.ContainsKey(shippeditem.ClinicName) Then
                                                                                 security = securityStore(shippeditem.ClinicName)
                                                                             Else
                                                                                 security = Setsecurity(shippeditem.LA_ID, shippeditem.Cln_ID)
                                                                                 securityStore.Add(shippeditem.ClinicName, security)
                                                                             End If
                                                                         Else
                                                                             'this LA level selected.
                                                                             If securityStore.ContainsKey(shippeditem.LAName) Then
                                                                                 security = securityStore(shippeditem.LAName)
                                                                             Else
                                                                                 security = Setsecurity(shippeditem.LA_ID, Nothing)
                                                                                 securityStore.Add(shippeditem.LAName, security)
                                                                             End If
                                                                         End If

                                                                         'if ok add to the list
                                                                         If security IsNot Nothing AndAlso security.CanAccess Then
                                                                             ShipmentList.Add(shippeditem)
                                                                         End If
                                                                     End Sub)

        ' The lookup caches are local to this run, so names and permissions are resolved afresh
        ' each time GetData runs after a save.
        updateIdList.Clear()
        securityStore.Clear()
        updateIdList = Nothing
        securityStore = Nothing
    End Sub

    ''' <summary>
    ''' This sub gets the card numbers being delivered.
    ''' It then adds the trans into the dataset and
    ''' [important!]resets the republished card numbers
    ''' that were renumbered after error on save.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateEBTCardList()

        ' Scan each row in the shipment
        For Each item As cEBTStockStateShipment In _LAClinicEBTDatasetEntity.cFilteredShipmentList
            ' Every card transaction made for this shipment is stamped one minute after
            ' ReceivedDt; for example, 10:00 becomes 10:01. A missing received date stays Nothing.
            Dim tranDate As Nullable(Of DateTimeOffset) = item.ReceivedDt
            If tranDate.HasValue Then
                tranDate = tranDate.Value.AddMinutes(1)
            End If
            ' For EACH row in the details process the EBTcards
            ' EACH detail can have multiple EBT Cards added (on receipt).
            For Each shippedDetailItem As cEBTStockStateShipmentDetail In item.cEBTStockStateShipmentDetailList
                ' Only details flagged isNew create or change card transactions. Saved details are
                ' left as they are.
                If shippedDetailItem.isNew Then
                    ' What is the code depending on whether it was received or not
                    Dim transactionReason As String = String.Empty

                    ' Not-received details use the chosen not-received reason code, and received
                    ' ones use the code from "RECV".AssignCode. That code becomes the transaction
                    ' type of every card in the detail.
                    If shippedDetailItem.ReceivedIn = False Then
                        transactionReason = shippedDetailItem.NotReceivedReasonCd
                    Else
                        transactionReason = "RECV".AssignCode
                    End If

                    ' Get the EBT Card that matches the detail item

                    Dim cardTrans As ClientList(Of cEBTCardReadOnly) = GetCardTrans(shippedDetailItem)
                    ' When no read-only card matches, nothing is added, and cards attached on an
                    ' earlier pass are not removed either, because the removal step is inside this
                    ' branch.
                    If Not cardTrans Is Nothing AndAlso cardTrans.Count > 0 Then
                        ' Group of GUIDs to identify cards added through this detail
                        Dim addedCards As New List(Of Decimal)
                        For tranCtr As Integer = 0 To cardTrans.Count - 1
                            Dim cardTran = cardTrans(tranCtr)
                            ' Is this a transaction already referenced in this session by the detail item?
                            ' Does THIS detail item contain a reference to this EBT Card transaction?
                            If Not shippedDetailItem.EBTCardsTransactions.ContainsKey(cardTran.CardNr) Then
                                Dim cardTransaction As cEBTCardTransaction
                                ' Is there a card defined in the dataset for this theCard and incfactor GUID value?
                                ' Only compare to other items in this dataset created by functions USED FOR SHIPMENT RECEPT
                                Dim cardItem As cEBTCard = _LAClinicEBTDatasetEntity.cEBTCardList.FirstOrDefault(Function(item1) item1.CardNr = cardTran.CardNr)
                                If cardItem Is Nothing Then
                                    ' Question is do we add to the Card?
                                    If item.Cln_ID IsNot Nothing Then
                                        cardItem = New cEBTCard(True, cardTran.ID, cardTran.CardNr, cardTran.IncF_ID, item.LA_ID, item.Cln_ID, tranDate, transactionReason)
                                    Else
                                        cardItem = New cEBTCard(True, cardTran.ID, cardTran.CardNr, cardTran.IncF_ID, item.LA_ID, Nothing, tranDate, transactionReason)
                                    End If
                                    ' The new card's constructor is expected to create its first
                                    ' transaction. The detail keeps a reference to it so it can be
                                    ' updated or removed later.
                                    cardTransaction = cardItem.cEBTCardTransactionList(0)
                                    _LAClinicEBTDatasetEntity.cEBTCardList.Add(cardItem)
                                Else
                                    If item.Cln_ID IsNot Nothing Then
                                        ' The existing card gets one more transaction for this
                                        ' shipment's LA, clinic, date and reason.
                                        cardTransaction = New cEBTCardTransaction(transactionReason, cardTran.ID, item.LA_ID, item.Cln_ID.Value, tranDate)
                                    Else
                                        cardTransaction = New cEBTCardTransaction(transactionReason, cardTran.ID, item.LA_ID, Nothing, tranDate)
                                    End If

                                    cardItem.cEBTCardTransactionList.Add(cardTransaction)
                                End If
                                shippedDetailItem.EBTCardsTransactions.Add(cardTran.CardNr, cardTransaction)

                                ' Do we need to add the cards and transactions or just the transactions?
                                If Not shippedDetailItem.EBTCards.ContainsKey(cardTran.CardNr) Then
                                    shippedDetailItem.EBTCards.Add(cardTran.CardNr, cardTran)
                                End If
                            Else ' Information is updated
                                ' Just update the EBT CardTran and card LA and Cli ID if not already set.
                                Dim existingTran = shippedDetailItem.EBTCardsTransactions(cardTran.CardNr)

                                ' Each field is rewritten only when it differs, so a detail that
                                ' has not changed leaves its transaction as it was. The
                                ' transaction type is always rewritten.
                                If existingTran.TransactionDt Is Nothing OrElse Not existingTran.TransactionDt.Value.Equals(tranDate) Then existingTran.TransactionDt = tranDate
                                If existingTran.LA_ID Is Nothing OrElse Not existingTran.LA_ID.Value.Equals(item.LA_ID) Then existingTran.LA_ID = item.LA_ID
                                If item.Cln_ID IsNot Nothing Then
                                    If existingTran.Cln_ID Is Nothing OrElse Not existingTran.Cln_ID.Value.Equals(item.Cln_ID.Value) Then existingTran.Cln_ID = item.Cln_ID
                                Else
                                    ' When the shipment is LA-level, a clinic id left from an
                                    ' earlier pass is cleared so the transaction matches the
                                    ' shipment.
                                    If existingTran.Cln_ID IsNot Nothing Then existingTran.Cln_ID = item.Cln_ID
                                End If
                                existingTran.EBTTransactionTypeCd = transactionReason
                            End If
                            addedCards.Add(cardTran.CardNr)
                        Next
                        ' Clear removed items
                        Dim removableItems As New List(Of Decimal)
                        For Each deCard In shippedDetailItem.EBTCards.Keys
                            If Not addedCards.Contains(deCard) Then
                                removableItems.Add(deCard)
                            End If
                        Next
                        For Each removeKey As Decimal In removableItems
                            ' Remove from the Entity as well if no other card transactions
                            Dim cardToCheckForTransactionsToBeRemoved = _LAClinicEBTDatasetEntity.cEBTCardList.FirstOrDefault(Function(item1) item1.CardNr.Equals(removeKey))
                            If cardToCheckForTransactionsToBeRemoved IsNot Nothing Then
                                ' Only this detail's transaction is taken off the card. The card
                                ' itself leaves the dataset only when it has no transactions left.
                                cardToCheckForTransactionsToBeRemoved.cEBTCardTransactionList.Remove(shippedDetailItem.EBTCardsTransactions(removeKey))
                                If cardToCheckForTransactionsToBeRemoved.cEBTCardTransactionList.Count = 0 Then
                                    _LAClinicEBTDatasetEntity.cEBTCardList.Remove(cardToCheckForTransactionsToBeRemoved)
                                End If
                            End If

                            shippedDetailItem.EBTCards.Remove(removeKey)
                            shippedDetailItem.EBTCardsTransactions.Remove(removeKey)
                        Next
                    End If
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Returns the read-only cards for a new detail's range, starting at BeginCardNr and advancing
    ''' Quantity times. It requires a begin number of 16 digits once dashes and spaces are removed;
    ''' otherwise the list comes back empty.
    ''' </summary>
    Private Function GetCardTrans(ByVal shippedDetailItem As cEBTStockStateShipmentDetail) As ClientList(Of cEBTCardReadOnly)

        ' Needed to set the IncFactor id so card can be added.
        ' must make sure that cards added to dataset during this process are not the same as those added in the read elsewhere.

        Dim cardNr As Decimal

        Dim result As New ClientList(Of cEBTCardReadOnly)
        ' The card or the IncFactorID are not the same. Check the RO list.
        If shippedDetailItem.isNew AndAlso Not String.IsNullOrEmpty(shippedDetailItem.BeginCardNumber) _
            AndAlso shippedDetailItem.BeginCardNumber.Replace("-", "").Trim.Length = 16 Then
            ' Get the card number without the check digit, increment it by 1, calc the check digit and add those together
            cardNr = shippedDetailItem.BeginCardNr

            ' Does the new card exist as an Read Only item.
            ' Get the card from the list
            For cardctr As Integer = 1 To shippedDetailItem.Quantity

                ' Search the item based on the theCard and IncFactorID
                Dim found As Boolean = False
                ' Binary search over cEBTCardReadOnlyList by CardNr, which only works if that list
                ' is sorted ascending. Numbers not found are skipped, so the result can hold fewer
                ' cards than Quantity.
                Dim low As Integer = 0
                Dim high As Integer = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.Count - 1

                While Not found AndAlso low <= high
                    Dim middle As Integer = (low + high) \ 2
                    Dim selectedItem As cEBTCardReadOnly = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList(middle)

                    If cardNr > selectedItem.CardNr Then
                        low = middle + 1
                    ElseIf cardNr < selectedItem.CardNr Then
                        high = middle - 1
                    ElseIf cardNr = selectedItem.CardNr Then
                        result.Add(selectedItem)
                        found = True
                    End If
                End While
                ' Drops the last digit, adds one and asks the check digit helper for the next full
                ' number. For example, 1234567890123456 gives prefix 123456789012345 and then
                ' 123456789012346 is passed on. A 15-digit prefix is well within Double's exact
                ' integer range.
                Dim cardnrString As String = cardNr.ToString.Substring(0, cardNr.ToString.Length - 1)
                Dim nextCardNr As Decimal = CDec(CDbl(cardnrString) + 1)
                cardNr = Decimal.Parse(_checkDigit.calculateCheckDigit(nextCardNr.ToString))
            Next
        End If

        Return result
    End Function

    Public Sub RemoveEBTCardTransactions(ByVal shippedDetailItem As cEBTStockStateShipmentDetail)

        ' Iterates over a copy of the keys because the loop removes entries from EBTCards. Every
        ' key is expected to have a matching entry in EBTCardsTransactions.
        For Each deCard As Decimal In shippedDetailItem.EBTCards.Keys.ToList()

            Dim cardToCheckForTransactionsToBeRemoved = _LAClinicEBTDatasetEntity.cEBTCardList.FirstOrDefault(Function(item) item.CardNr.Equals(deCard))
            If cardToCheckForTransactionsToBeRemoved IsNot Nothing Then
                cardToCheckForTransactionsToBeRemoved.cEBTCardTransactionList.Remove(shippedDetailItem.EBTCardsTransactions(deCard))
                ' As in UpdateEBTCardList, a card is removed from the dataset only once its last
                ' transaction is gone.
                If cardToCheckForTransactionsToBeRemoved.cEBTCardTransactionList.Count = 0 Then
                    _LAClinicEBTDatasetEntity.cEBTCardList.Remove(cardToCheckForTransactionsToBeRemoved)
                End If
            End If
            shippedDetailItem.EBTCards.Remove(deCard)
            shippedDetailItem.EBTCardsTransactions.Remove(deCard)
        Next
    End Sub

#Region "   Validation Routines"

    Public Sub ClearErrorMessages()
        ' Sends an empty message list so the shell clears its display. Emptying _strErrorMsg lets
        ' Save and CheckAndSave proceed again.
        Dim errorMessages As New ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        errorMessages.Clear()
        If Not _strErrorMsg Is Nothing Then _strErrorMsg.Length = 0

        ' Send the messages collection to the shell to show the message service.
        RaiseEvent SendMessages(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errorMessages))
    End Sub

    ''' <summary>
    ''' Confirm the user is ok deleting the selected item
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDeleteConfirmation() As Boolean
        ' Message 9040 is formatted with "Shipment Record". Only a Yes answer returns True.
        Dim errorMessage As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService)().GetErrorMessage(9040)
        errorMessage.PublicErrorDc = String.Format(errorMessage.PublicErrorDc, "Shipment Record")
        Return MessageBox.Show(errorMessage.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(System.Windows.Forms.DialogResult.Yes)
    End Function

    ''' <summary>
    ''' This function validates a individual Shipment. It collects the error messages until the last
    ''' data validation item is reached.  
    ''' </summary>
    ''' <param name="currentShipment"></param>
    ''' <param name="ValidateReceivedDt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Validate(ByVal currentShipment As cEBTStockStateShipment, ByVal ValidateReceivedDt As Boolean) As Boolean

        Dim errorMsgService As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True)
        Dim errorMessages As ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage) = New ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        Dim errorMsg As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage
        ' Starts fresh on each call, so messages from an earlier call are dropped. Save later
        ' blocks on whatever this call collects.
        _strErrorMsg = New System.Text.StringBuilder
        ' _isValid becomes False only for detail-level results. The return value instead counts
        ' every message, including shipment-level and quantity errors.
        _isValid = True

        ' Get the error messages in the entity.
        Dim TotalValid As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults
        TotalValid = Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cEBTStockStateShipment)(currentShipment)

        For Each currentValidationResult As WICValidationResult In TotalValid
            ' Each result's Message is parsed as a numeric error id, and its Parameters fill that
            ' message's format placeholders. A non-numeric message would throw.
            errorMsg = errorMsgService.GetErrorMessage(Convert.ToInt32(currentValidationResult.Message))
            errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, currentValidationResult.Parameters)
            _strErrorMsg.AppendLine(errorMsg.PublicErrorDc)
            errorMessages.Add(errorMsg)
        Next

        For Each shippedDetailItem As cEBTStockStateShipmentDetail In currentShipment.cEBTStockStateShipmentDetailList
            ' The detail is linked to its parent shipment before its own validation runs.
            shippedDetailItem.CurrentShipment = currentShipment
            Dim TotalValidDetail As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults
            TotalValidDetail = Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cEBTStockStateShipmentDetail)(shippedDetailItem)
            For Each currentValidationResult As WICValidationResult In TotalValidDetail
                errorMsg = errorMsgService.GetErrorMessage(Convert.ToInt32(currentValidationResult.Message))
                errorMsg.PublicErrorDc = String.Format(errorMsg.PublicErrorDc, currentValidationResult.Parameters)
                _strErrorMsg.AppendLine(errorMsg.PublicErrorDc)
                errorMessages.Add(errorMsg)
                _isValid = False
            Next

            _totalQuantity = _totalQuantity + shippedDetailItem.Quantity
        Next

        ' Shipped quantity must equal the sum of the detail quantities. For example, shipped 100
        ' with details of 60 and 30 gives 90, so message 9507 is added.
        If currentShipment.cEBTStockStateShipmentDetailList.Count > 0 OrElse TotalValid.IsValid Then
            ' CheckTotalQuantityMatchesTotalQuantity
            If currentShipment.Quantity <> _totalQuantity Then
                Dim errMsgQuantity As cErrorMessage
                errMsgQuantity = errorMsgService.GetErrorMessage(9507)
                errMsgQuantity.PublicErrorDc = String.Format(errMsgQuantity.PublicErrorDc, "Total Quantity in receiving details", "Quantity Shipped")
                _strErrorMsg.AppendLine(errMsgQuantity.PublicErrorDc)
                errorMessages.Add(errMsgQuantity)
            End If
        End If

        ' Resetting here keeps the next call from adding onto this shipment's total.
        _totalQuantity = 0

        ' Send the messages collection to the shell to show the message service.
        RaiseEvent SendMessages(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errorMessages))

        Return (errorMessages.Count = 0)

    End Function

#End Region

    Public Sub GetEBTCard()
        ' Stays "0" when EDIS initialization fails. In that case the initialization error is shown
        ' and _ebtCardNumber is left as it was.
        Dim ebtCardNr As String = "0"
        Dim ebtCardEDIS As EDIS.EDIS = Nothing

        'Status message to display EDIS access while reading the EDIS
        RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)(EDISInsertText, True))
        Application.DoEvents()

        ' The reader texts are loaded once and reused on later reads while the list is non-empty.
        If _cardReaderTextList Is Nothing OrElse _cardReaderTextList.Count = 0 Then _cardReaderTextList = _cardReaderTextService.GetCardReaderTexts()

        Dim edisErrorMessage As String = String.Empty

        'Initialize the EDIS
        Dim errorMessage = _edisService.InitializeEDIS()

        'if Initialization had no errors then
        If String.IsNullOrWhiteSpace(errorMessage) Then
            'get a reference to the EDIS
            ebtCardEDIS = _edisService.EDIS

            'set the card reader text on the EDIS
            SetCardReaderText(ebtCardEDIS)

            'Read the ebt card number from the EDIS
            ebtCardNr = _edisService.ReadPAN

            Dim ebtcardnrDecimal As Decimal = 0

            'if the ebt card number is not blank and is a number then
            If Not String.IsNullOrWhiteSpace(ebtCardNr) AndAlso ebtCardNr.Length > 0 AndAlso Decimal.TryParse(ebtCardNr, ebtcardnrDecimal) Then
                'if the  edis is populated and the edis card result is not nothing and the last success flag is false then
                If ebtCardEDIS IsNot Nothing AndAlso ebtCardEDIS.CardResult IsNot Nothing AndAlso Not ebtCardEDIS.CardResult.LastSuccess Then
                    'set the edis error message to the last error message from reading the card
                    edisErrorMessage = ebtCardEDIS.CardResult.LastErrorMessage
                End If
            Else
                Dim errorMsg As cErrorMessage
                errorMsg = WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True).GetErrorMessage(10104)
                'The {0} Code read was {1} {2} Please check your input and try again.
                edisErrorMessage = errorMsg.PublicErrorCd.ToString & " " & errorMsg.PublicErrorDc & " " & ebtCardNr
            End If
        Else
            edisErrorMessage = errorMessage
        End If

        'if the edis error message is populated then
        If Not String.IsNullOrWhiteSpace(edisErrorMessage) Then
            ' The card number is stored only when no error text was produced at any step.
            MessageBox.Show(edisErrorMessage, "EBT Card Reader Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            _ebtCardNumber = ebtCardNr
        End If

        If ebtCardEDIS IsNot Nothing Then
            ' The EDIS display is reset to the default text after every attempt, whether it
            ' succeeded or failed.
            ebtCardEDIS.Display(EDISInitializeText)
        End If

        'send the final status message
        RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Ready", False))
        Application.DoEvents()

    End Sub

    Private Sub SetCardReaderText(ByRef edis As EDIS.EDIS)
        If edis IsNot Nothing Then

            ' The texts are gathered in a ConcurrentBag, which does not keep insertion order, so
            ' they reach the EDIS in no set order.
            Dim cardReaderTexts As New ConcurrentBag(Of EDISDataDefinitions.CardReaderText)

            For Each ct As cCardReaderTextReadOnly In _cardReaderTextList

                Dim cardReaderText As EDISDataDefinitions.CardReaderText = New EDISDataDefinitions.CardReaderText

                cardReaderText.type = ct.Type
                cardReaderText.language = ct.OutputLanguageCd
                cardReaderText.readerMsg = ct.DisplayText

                cardReaderTexts.Add(cardReaderText)

            Next

            edis.SetCardReaderText(cardReaderTexts)
        End If

    End Sub

#Region "    Functional Methods"

    ''' <summary>
    ''' Refuses to save while validation text is pending; it shows that text and returns False.
    ''' Exceptions from the server call propagate after the Finally block resets the status.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        View.setFocus()
        Dim result As Boolean = True
        If _strErrorMsg Is Nothing OrElse Not _strErrorMsg.Length > 0 Then

            RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Updating EBT Card Transactions ...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            Try
                ' When the "LA/Clinic EBT" flag is set, the card list is not rebuilt here;
                ' CheckAndSave does that instead when the view closes.
                If Not _laClinicEBTSelected = True Then
                    UpdateEBTCardList()
                End If

                ' With no pending changes nothing is sent, yet the result is still True and the
                ' view is refreshed and made read-only.
                If _LAClinicEBTDatasetEntity.CheckIfSaveNeeded Then
                    RaiseEvent ShowStatusMessage(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String)("Saving LA/Clinic Shipments and EBT Card Transactions..."))
                    Application.DoEvents()
                    View.SetCursor(Cursors.WaitCursor)

                    ' Clear the cEBTCardReadOnly list so they are not created on server
                    _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.Clear()

                    ' Verify dataset has all nested data and remove unchanged and not needed
                    _LAClinicEBTDatasetEntity.RemoveUnchanged()

                    ' The dataset is translated to the service type, saved, and the returned copy
                    ' replaces the local one, so ids assigned by the server are picked up.
                    Dim editItem As LAClinicEBTStockDatasetEntity = _
                        _operationService.SaveLAClinicEBTStock(_translator.Translate(Of LAClinicEBTStockDatasetEntity)(_LAClinicEBTDatasetEntity))
                    ' This media now has a valid Id number
                    _LAClinicEBTDatasetEntity = _translator.Translate(Of cLAClinicEBTStockDatasetEntity)(editItem)

                    ' ShipmentList is rebuilt from the new dataset. GetData reuses the already
                    ' loaded users and agencies, so it does not wait again.
                    If ShipmentList.Count > 0 Then ShipmentList.Clear()

                    'Refresh the entire tree.
                    GetData()

                    result = True
                End If

                ' The grid is bound to the form Binding source. We need to refresh it otherwise row header
                ' adorments and row changes are lost.
                View.refreshBindData()
                ' The view becomes read-only after every Save that passes the validation check,
                ' whether or not anything was sent.
                View.makeReadOnly(True)
            Finally
                RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Ready", False))
                Application.DoEvents()
                View.SetCursor(Cursors.Default)
            End Try
        Else
            MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            result = False
        End If

        Return result


    End Function

#Region "    Close View Handling Process"

    ''' <summary>
    ''' Decides whether the view may close. True allows closing. Select Case True takes the first
    ''' case that matches the selection flag.
    ''' </summary>
    Protected Function CheckAndSave() As Boolean
        View.setFocus()
        Dim result As Boolean = True
        Dim replyClose As DialogResult
        Dim isDirty As Boolean = False

        Try
            RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Checking to save LA/Clinic EBT Shipment ...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            isDirty = Data.CheckIfSaveNeeded
            Select Case True
                Case (Not _laClinicEBTSelected)
                    ' Any stored dataset is dropped, so the next OnViewReady reads fresh data from
                    ' the service.
                    WorkItem.State.Remove("LAClinicEBTDatasetEntity")
                    If isDirty Then
                        Dim message As String = WorkItem.Services _
                            .Get(Of IErrorMessageService)(True).GetErrorMessage(9041).PublicErrorDc

                        ' Yes saves and closes only if Save returns True, No discards the changes,
                        ' and Cancel keeps the view open.
                        replyClose = MessageBox.Show(message, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Select Case replyClose
                            Case System.Windows.Forms.DialogResult.Yes
                                result = Save()
                            Case System.Windows.Forms.DialogResult.No
                                result = True
                            Case System.Windows.Forms.DialogResult.Cancel
                                result = False
                        End Select
                    Else
                        result = True
                    End If


                Case _laClinicEBTSelected
                    If (_strErrorMsg Is Nothing OrElse Not _strErrorMsg.Length > 0) Then
                        ' When the flag is set, card transactions are rebuilt and the dataset is
                        ' kept in state, where OnViewReady will pick it up instead of calling the
                        ' service.
                        UpdateEBTCardList()
                        WorkItem.State("LAClinicEBTDatasetEntity") = _LAClinicEBTDatasetEntity
                        _laClinicEBTSelected = False
                    Else
                        MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        result = False
                    End If
            End Select

            ' The flag is cleared on every path that does not throw, including when pending
            ' validation text blocks the close.
            _laClinicEBTSelected = False

        Catch
            Throw
        Finally
            RaiseEvent ShowStatusMessageWithLock(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean)("Ready", False))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)
        End Try

        Return result
    End Function

#End Region

#End Region

    ''' <summary>
    ''' The base presenter prepares first, then the view gets its own chance to clean up.
    ''' </summary>
    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()

        View.PrepareToClose()
    End Sub

    Public Sub OnCloseView()
        ' Order matters: the view is closed, the dataset is released, shell tasks and messages are
        ' removed, then the view and this presenter are disposed.
        CloseView()
        _LAClinicEBTDatasetEntity = Nothing
        RemoveSaveTask()
        RemoveSystemMessage()

        If TypeOf (View) Is IDisposable Then
            DirectCast(View, System.IDisposable).Dispose()
        End If

        'system call to dispose of view
        Me.Dispose()

    End Sub

    Private Sub CloseMyView(ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))

        ' The result is written back into the event arguments so the publisher learns whether the
        ' close went ahead. The view is torn down only on True.
        e.Data = CheckAndSave()
        If e.Data Then
            OnCloseView()
        End If

    End Sub

    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        ' "CloseYourView" and "Close" both take the same save-check-then-close path.
        CloseMyView(e)
    End Sub

    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

#End Region

End Class
