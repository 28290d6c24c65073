Imports TALMEBEX.LAClinicEBTInventory.Interface
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.LAClinicEBTInventory.Interface.Services

Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation

Imports TALMEBEX.LoginController.Interface
Imports TALMEBEX.LoginController.Interface.Services

Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services

Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities

Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities

Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports TALMEBEX.CardReaderTextController.Interface.Services

Imports TALMEBEX.EDISController.Interface.Services

Imports System.Windows.Forms

Public Class LAClinicEBTAdjustmentsPresenter
    Inherits Presenter(Of ILAClinicEBTAdjustments)

#Region "Class variables"
    Private _operationService As TALMEBEX.OperationProxyService.Services.IOperationProxyService
    Private _translator As IEntityTranslatorService
    Private _laService As ILocalAgencyService
    Private _codeService As ICodeService
    Private _strErrorMsg As System.Text.StringBuilder
    Private _LAClinicEBTDatasetEntity As cLAClinicEBTStockDatasetEntity
    Private _EBTCardTransactionList As ClientList(Of cEBTCardTransaction)
    Private _checkDigit As New checkDigitAlgorithms
    Private _foundReAddInv As Boolean
    Private _laClinicEBTSelected As Boolean = False

    Private _ebtCardNumber As String

    Private _ebtDeliveryMethod As String
    Private _cardInventoryIsInWIC As String

    Private _viewLevelPermission As Nullable(Of Level)
    Private _updateLevelPermission As Nullable(Of Level)
    Private _loginClinicId As Guid = Guid.Empty
    Private _loginLAid As Guid = Guid.Empty
    Private _sysParamService As ISystemParameterService
    Private _requiredDate As DateTime = Date.MinValue

    'EDIS card reader
    Private _edisInsertText As String
    Private _edisInitializeText As String
    Private _cardReaderTextService As ICardReaderTextService
    Private _edisService As IEDISService
    Private _cardReaderTextList As New ClientList(Of TALMEBEX.CardReaderTextController.Interface.BusinessEntities.cCardReaderTextReadOnly)  'DR 359
#End Region

#Region "Events"
    'DR 346
    <EventPublication("StatusUpdate", PublicationScope.Global)> _
    Public Event ShowStatusMessage As EventHandler(Of Infrastructure.Interface.EventArgs(Of String))
    <EventPublication("StatusUpdateWithLock", PublicationScope.Global)> _
    Public Event ShowStatusMessageWithLock As EventHandler(Of Infrastructure.Interface.EventArgs(Of String, Boolean))
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))
    <EventPublication("LA/Clinic EBT", PublicationScope.Global)> _
    Public Event LAClinicEBTSelected As EventHandler(Of Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))

#End Region

#Region " Properties "
    Public ReadOnly Property Data() As cLAClinicEBTStockDatasetEntity
        Get
            Return _LAClinicEBTDatasetEntity
        End Get
    End Property

    ''' <summary>
    ''' Lists the local agencies the user may pick. A view level alone decides the scope. Only with
    ''' no view permission does the update level apply: State gives the user's own agencies, Region
    ''' only the login LA, LocalAgency only the LA of the login clinic, and None an empty list.
    ''' </summary>
    Public ReadOnly Property LocalAgencyList() As ClientList(Of cLocalAgency)
        Get
            'Get viewlevel permission.
            Dim viewLevel As Level = Me.GetViewLevel()
            Dim LoginLA As cLocalAgency = Nothing
            Dim locallaList As New ClientList(Of cLocalAgency)

            Select Case viewLevel
                Case Level.State
                    locallaList = _laService.GetLocalAgencies(False, True)
                Case Level.Region
                    locallaList = _laService.GetMyLocalAgencies(False, True, True)
                Case Level.LocalAgency
                    locallaList = _laService.GetMyLocalAgencies(False, False, True)
                Case Level.None
                    Select Case Me.GetUpdatePermissionLevel()
                        Case Level.None
                        Case Level.State
                            locallaList = _laService.GetMyLocalAgencies(False, False, True)
                        Case Level.Region
                            'Find LA of the LoginLAID
                            For Each la As cLocalAgency In _laService.GetMyLocalAgencies(False, False, True)
                                If la.ID = Me.LoginLAID Then
                                    locallaList.Add(la)
                                    Exit For
                                End If
                            Next
                        Case Level.LocalAgency
                            'Find Clinic of the LoginClinicId
                            For Each clinic As cClinicList In _laService.GetMyClinics(False, True)
                                ' If the login clinic is not among the user's clinics, the list
                                ' stays empty.
                                If clinic.ID = Me.LoginClinicID Then
                                    'Find corresponding LA,
                                    LoginLA = _laService.GetLocalAgency(clinic.LA_ID)
                                    locallaList.Add(LoginLA)
                                    Exit For
                                End If
                            Next

                    End Select

            End Select

            Return locallaList
        End Get
    End Property

    ''' <summary>
    ''' Builds the flat LA / clinic picker list. Only clinics with InventoryPointIn True are listed;
    ''' a null flag counts as False. A clinic row's Name reads "&lt;FFLocalAgencyID&gt; &lt;LA
    ''' name&gt; / &lt;FFClinicID&gt; &lt;clinic name&gt;"; for example, LA 12 "North" with clinic 3
    ''' "Main" gives "12 North / 3 Main". LA header rows carry an empty ID and the LA's LA_ID.
    ''' </summary>
    Public ReadOnly Property GetLAClinicList() As ClientList(Of cClinicList)
        Get
            Dim laclinicList As New ClientList(Of cClinicList)
            Dim LocalAgencyClinicItem As cClinicList = Nothing
            Dim lClinics As IEnumerable(Of cClinicList) = Nothing

            'Loop through the LA
            For Each la In Me.LocalAgencyList
                LocalAgencyClinicItem = New cClinicList
                lClinics = la.cClinicListList.FindAll(Function(item As cClinicList) If(item.InventoryPointIn, False))

                'Insert LA Node if it is not there...
                If Me.GetViewLevel <> Level.None OrElse Me.GetUpdatePermissionLevel() <> Level.LocalAgency Then
                    ' With FFLocalAgencyID 0 the header name stays Nothing, so that LA's clinic
                    ' rows start with " / ".
                    If Not la.FFLocalAgencyID = 0 Then
                        LocalAgencyClinicItem.Name = CStr(la.FFLocalAgencyID) & " " & la.Name
                    End If
                    LocalAgencyClinicItem.ID = Guid.Empty

                    LocalAgencyClinicItem.LA_ID = la.ID
                    ' The header row is added only when some of the LA's clinics are not inventory
                    ' points. An LA whose clinics are all inventory points gets clinic rows only.
                    If Not lClinics Is Nothing AndAlso lClinics.Count <> la.cClinicListList.Count Then
                        laclinicList.Add(LocalAgencyClinicItem)
                    End If
                End If

                'if there are clinics, add the clinics of the LA to the list
                If Not lClinics Is Nothing AndAlso lClinics.Count > 0 Then
                    'Add the LA and clinics to the list

                    For Each clinic As cClinicList In lClinics
                        Dim laclinicItem As cClinicList

                        If Me.GetViewLevel() <> Level.None OrElse Me.GetUpdatePermissionLevel() <> Level.LocalAgency Then
                            laclinicItem = New cClinicList
                            laclinicItem.Name = LocalAgencyClinicItem.Name & " / " & CStr(clinic.FFClinicID) & " " & clinic.Name
                            laclinicItem.ID = clinic.ID
                            laclinicItem.LA_ID = la.ID
                            ' Value cannot be null here, because the filter above kept only
                            ' clinics whose flag is True.
                            laclinicItem.InventoryPointIn = clinic.InventoryPointIn.Value
                            laclinicList.Add(laclinicItem)
                        Else
                            'Level.Localagency
                            If clinic.ID.Equals(Me.LoginClinicID) Then
                                laclinicItem = New cClinicList
                                laclinicItem.Name = CStr(la.FFLocalAgencyID) & " " & la.Name & " / " & CStr(clinic.FFClinicID) & " " & clinic.Name
                                laclinicItem.ID = clinic.ID
                                laclinicItem.LA_ID = la.ID
                                laclinicItem.InventoryPointIn = clinic.InventoryPointIn.Value
                                laclinicList.Add(laclinicItem)
                            End If
                        End If

                    Next
                End If

            Next

            'Add a blank row at the begin
            If Me.GetViewLevel <> Level.None OrElse GetUpdatePermissionLevel() <> Level.LocalAgency Then
                If laclinicList.Count > 0 Then
                    ' A row with both IDs empty is a blank row. Header rows have LA_ID set, so a
                    ' blank row is inserted unless one is already first. An empty list gets no
                    ' blank row.
                    If laclinicList(0).ID = Guid.Empty AndAlso laclinicList(0).LA_ID = Guid.Empty Then
                    Else
                        LocalAgencyClinicItem = New cClinicList
                        laclinicList.Insert(0, LocalAgencyClinicItem)
                    End If
                End If
            End If

            Return laclinicList

        End Get
    End Property

    Public ReadOnly Property GetClinicItem(ByVal selectedValue As Guid) As cClinicList
        Get
            Return _laService.GetClinic(selectedValue)
        End Get
    End Property

    Property EBTCard() As String
        Get
            Return (_ebtCardNumber)
        End Get
        Set(ByVal value As String)
            _ebtCardNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Cutoff for the recent adjustment list: today minus the months in the system parameter. For
    ''' example, 6 keeps adjustments from six months before today onward. Until a value is loaded,
    ''' the field holds Date.MinValue, which keeps every adjustment and makes each call read the
    ''' parameter again.
    ''' </summary>
    Private ReadOnly Property RequiredDate() As DateTime
        Get
            If _requiredDate.Equals(Date.MinValue) Then
                Dim sysParamValue As cSystemParameter = _sysParamService.GetSystemParameter("Operations.StockInventoryTransactionHistory")
                If sysParamValue.IntegerValue.HasValue Then
                    Me._requiredDate = Date.Today.AddMonths(-sysParamValue.IntegerValue.Value)
                End If
            End If
            Return _requiredDate
        End Get
    End Property

    Public ReadOnly Property NotReceivedReason() As cCodeType
        Get
            Return Me._codeService.GetCodeList(WICEnums.CodeSourceEnum.EBTCardTranNotReceivedReason, True)
        End Get
    End Property

    ''' <summary>
    ''' Sets the flag that Save and CheckAndSave read. While it is True, CheckAndSave parks the
    ''' dataset in WorkItem.State instead of prompting, and Save skips UpdateEBTCard.
    ''' </summary>
    <EventSubscription("LA/Clinic EBT", ThreadOption.UserInterface)> _
    Public Sub LAClinicEBTNodeSelected(ByVal sender As Object, ByVal e As EventArgs)
        _laClinicEBTSelected = True
    End Sub

    ''' <summary>
    ''' Only the first English "Insert_Card" entry is used. The text is cached once found; if the
    ''' service returns none, Nothing is returned and the lookup repeats on the next call.
    ''' </summary>
    Private ReadOnly Property EDISInsertText() As String
        Get
            If String.IsNullOrWhiteSpace(_edisInsertText) Then
                Dim ebtClinicCardList As ClientList(Of cCardReaderTextReadOnly)
                ebtClinicCardList = _cardReaderTextService.GetCardReaderText("ENGL", "Insert_Card")

                If Not ebtClinicCardList Is Nothing AndAlso ebtClinicCardList.Count > 0 Then
                    Dim cardreaderText As cCardReaderTextReadOnly = ebtClinicCardList(0)
                    _edisInsertText = cardreaderText.DisplayText
                End If
            End If

            Return _edisInsertText
        End Get
    End Property

    ''' <summary>
    ''' Same caching as EDISInsertText, for the English "Default" text shown on the reader after
    ''' each read.
    ''' </summary>
    Private ReadOnly Property EDISInitializeText() As String
        Get
            If String.IsNullOrWhiteSpace(_edisInitializeText) Then
                Dim ebtIdleList As ClientList(Of cCardReaderTextReadOnly)
                ebtIdleList = _cardReaderTextService.GetCardReaderText("ENGL", "Default")

                If Not ebtIdleList Is Nothing AndAlso ebtIdleList.Count > 0 Then
                    Dim cardreaderText As cCardReaderTextReadOnly = ebtIdleList(0)
                    _edisInitializeText = cardreaderText.DisplayText
                End If
            End If

            Return _edisInitializeText
        End Get
    End Property

    ''' <summary>
    ''' A blank parameter falls back to "NO", so once read this never returns an empty value.
    ''' </summary>
    Public ReadOnly Property CardInventoryIsInWIC() As String
        Get
            'Cache value
            If String.IsNullOrWhiteSpace(_cardInventoryIsInWIC) Then
                Dim sysParamValue As cSystemParameter = _sysParamService.GetSystemParameter("EBT.CardInventoryIsInWICSystem")

                If Not String.IsNullOrWhiteSpace(sysParamValue.CharacterValue) Then
                    _cardInventoryIsInWIC = sysParamValue.CharacterValue
                Else
                    'DR 298
                    _cardInventoryIsInWIC = "NO"
                End If
            End If

            Return _cardInventoryIsInWIC

        End Get
    End Property

    ''' <summary>
    ''' No default here: a blank parameter returns Nothing and is read again on every call.
    ''' </summary>
    Public ReadOnly Property EBTDeliveryMethod() As String
        Get
            'Cache value
            If String.IsNullOrWhiteSpace(_ebtDeliveryMethod) Then
                Dim sysParamValue As cSystemParameter = _sysParamService.GetSystemParameter("EBT.EBTDeliveryMethod")

                If Not String.IsNullOrWhiteSpace(sysParamValue.CharacterValue) Then
                    _ebtDeliveryMethod = sysParamValue.CharacterValue
                End If
            End If

            Return _ebtDeliveryMethod
        End Get
    End Property

    Public Function SetSecurity(ByVal viewName As String, ByVal LAID As Guid, ByVal clinicId As Guid?) As Infrastructure.Interface.IUnitAccess
        ' Get Security Service from Work Item if necissary.
        Dim securityService As TALMEBEX.SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(True)
        Return securityService.GetUnitPermission(viewName, LAID, clinicId)

    End Function

    ''' <summary>
    ''' Both permission levels are read once per presenter and cached, so a permission change takes
    ''' effect only in a new presenter.
    ''' </summary>
    Public Function GetViewLevel() As Level
        If Not _viewLevelPermission.HasValue Then
            Dim secService As TALMEBEX.SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(True)
            _viewLevelPermission = secService.GetViewPermissionLevel("LA/Clinic EBT Card Inventory - Adjustments")
        End If
        Return _viewLevelPermission.Value
    End Function

    Public Function GetUpdatePermissionLevel() As Level
        If Not _updateLevelPermission.HasValue Then
            Dim secService As TALMEBEX.SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of TALMEBEX.SecurityController.Interface.Services.ISecurityService)(True)
            _updateLevelPermission = secService.GetUpdatePermissionLevel("LA/Clinic EBT Card Inventory - Adjustments")
        End If
        Return _updateLevelPermission.Value
    End Function

    ''' <summary>
    ''' Guid.Empty means not yet loaded, so an empty LAID in the user settings is looked up again on
    ''' every call.
    ''' </summary>
    Public ReadOnly Property LoginLAID() As Guid
        Get
            If _loginLAid.Equals(Guid.Empty) Then
                'Get login service
                Dim loginService As ILoginService = Me.WorkItem.Services.Get(Of ILoginService)(True)

                _loginLAid = loginService.GetUserApplicationSetting.LAID
            End If
            Return _loginLAid
        End Get
    End Property

    ''' <summary>
    ''' Same rule as LoginLAID: an empty ClinicID is looked up again on every call.
    ''' </summary>
    Public ReadOnly Property LoginClinicID() As Guid
        Get
            If _loginClinicId.Equals(Guid.Empty) Then
                'Get login service
                Dim loginService As ILoginService = Me.WorkItem.Services.Get(Of ILoginService)(True)

                _loginClinicId = loginService.GetUserApplicationSetting.ClinicID
            End If
            Return _loginClinicId
        End Get
    End Property

#End Region

#Region "Injected Services"
    Public Sub New(<ServiceDependency()> ByVal operationService As IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        _translator = translator
        _operationService = operationService

    End Sub

    <ServiceDependency()> _
     Public WriteOnly Property laService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _laService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property SysParamsService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _sysParamService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CardReaderTextService() As ICardReaderTextService
        Set(ByVal value As ICardReaderTextService)
            _cardReaderTextService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property EDISService() As IEDISService
        Set(ByVal value As IEDISService)
            _edisService = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The dataset comes from WorkItem.State when CheckAndSave parked it there, so unsaved
    ''' adjustments survive; otherwise it is loaded fresh from the operation service. The Finally
    ''' block resets the status message and cursor even when loading throws.
    ''' </summary>
    Public Overrides Sub OnViewReady()

        Try
            'DR 346
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Getting LA/Clinic EBT Adjustments ...", True))
            ' DoEvents lets the locked status message paint before the blocking service call.
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            MyBase.OnViewReady()
            MyBase.AddSaveTask("Save", "&Save")

            'Retrieve LA Dataset Entity from the state if it's there. 
            _LAClinicEBTDatasetEntity = CType(MyBase.WorkItem.State("LAClinicEBTDatasetEntity"), cLAClinicEBTStockDatasetEntity)

            'If Not exists from the state, get it from LA Controller
            If _LAClinicEBTDatasetEntity Is Nothing Then
                Dim ebtStockList As TALMEBEX.Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity
                ebtStockList = Me._operationService.GetLAClinicEBTStock()
                _LAClinicEBTDatasetEntity = _translator.Translate(Of cLAClinicEBTStockDatasetEntity)(ebtStockList)
            End If

            View.bindData()

            ShowSystemMessage()

        Catch
            Throw
        Finally
            'DR 346
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)

        End Try

    End Sub

    Public Function CreateAdjustments(ByVal LAID As Guid, ByVal ClinicId As Guid) As cEBTStockLocalAdjustment
        'NP 434:
        'Note when new inventory item id being created in dataset entity
        'cEBTStockLocalAdjustment.new(), the begin-date and end-date 
        'will be set to current-date. 
        Return New cEBTStockLocalAdjustment(LAID, ClinicId)

    End Function

    ''' <summary>
    ''' Check if cards in the adjustment item need to be (re)added to the EBT inventory
    ''' </summary>
    ''' <param name="adjItem">EBT stock adjustment item</param>
    ''' <returns>0 - the cards can be adjusted; 1 or 2 - the card check failed</returns>
    ''' <remarks>This function is to take care of card which exists on Transaction table but has IncF_ID populated. This is not a valid scenario at initial load process, but can arise in case of end-user adjustemnt, when EBT card is destroyed or deactivated in an error.</remarks>
    Private Function CheckCardInventory(ByVal adjItem As cEBTStockLocalAdjustment) As Byte
        ' Result codes are as follows. 0 means every card checked passes; it is also returned when
        ' the item is not new or its begin number is not 16 digits. 1 means a card is missing from
        ' the read-only inventory for this LA (and clinic), or a write-off reason hits a received
        ' card that sits in a clinic while the lookup was LA-wide. 2 means the card's last
        ' transaction type and the adjustment reason do not combine. The loop stops at the first
        ' non-zero result, so each item gets only one code.
        Dim retVal As Byte = 0
        _foundReAddInv = True

        ' A zero quantity still checks the begin card once. A negative quantity makes the loop
        ' below run zero times, which leaves the result at 0.
        Dim qty As Integer = 1
        If adjItem.AdjustmentQty <> 0 Then
            qty = adjItem.AdjustmentQty
        End If
        Dim seqCardNr As Decimal

        If adjItem.isNew AndAlso _
            Not String.IsNullOrEmpty(adjItem.BeginCardNumber) AndAlso _
                adjItem.BeginCardNumber.Replace("-", "").Trim.Length = 16 Then

            seqCardNr = adjItem.BeginCardNr

            'unknown whether cards will be sequential; will iterate through each card number to see if any are
            'already in the inventory and have Incorrectly been assigned. Server-side processing will handle all
            'potential senarios as follows:
            '   Expectations:
            '   Case 1) A card was ordered for an LA but report shows no assignment to a clinic or Application Tool transaction.
            '           Card record exists with IncF_ID populated (was previously assigned to an LA). Card Transactions table exists with RECV tran.
            '           ReceivedInventory field in Card Transacations table is NULL (no transaction from Clinic to Client)
            '           Desired results: This card is already in the LA and no adjustment should be applied in BatchLimit.
            '   Case 2) A card is transferred from one client to another on a different clinic tool. The report for the FROM clinic was skipped.
            '           New adjustment for the FROM client is applied which makes RECV record look like NOT RECV.
            '           In cards, OutF_ID = ClnIncF_ID, no records in Inventory Withdrawal for that card.
            '           Desired results: card needs to be added to the inventory AND a Factor OUT record needs to be added.
            For index As Integer = 1 To qty Step 1
                Dim cardReadOnly As cEBTCardReadOnly
                Dim cardPopulatedFromAdjustment As Boolean = False  'fixed bug during IAT 5 testing, card found in adjustment will always be added to adjusted inventory
                'determine if card is already in EBT inventory using the new adjustment's LA_ID and Clinic_ID
                If adjItem.Cln_ID IsNot Nothing Then
                    'only check for card assignment
                    cardReadOnly = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.FirstOrDefault(Function(item) item.CardNr = seqCardNr AndAlso item.LA_ID.Value.Equals(adjItem.LA_ID) AndAlso item.Cln_ID.Equals(adjItem.Cln_ID))
                    ' This flag is True exactly when the lookup was clinic-scoped, and that is
                    ' what keeps result 1 from being set in the received branch below.
                    cardPopulatedFromAdjustment = True  'fixed bug during IAT 5 testing, card found in adjustment will always be added to adjusted inventory
                Else
                    cardReadOnly = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.FirstOrDefault(Function(item) item.CardNr = seqCardNr AndAlso item.LA_ID.Value.Equals(adjItem.LA_ID))
                End If
                If cardReadOnly IsNot Nothing Then
                    ' A card that is found but has no adjustment reason passes with 0.
                    If Not String.IsNullOrEmpty(adjItem.AdjustmentReasonCd) Then

                        Select Case cardReadOnly.EBTTransactionTypeCd.Trim().ToLower()
                            Case "recv", "radd"
                                Dim clnId As Nullable(Of Guid)
                                clnId = cardReadOnly.Cln_ID

                                Select Case adjItem.AdjustmentReasonCd.Trim.ToLower()
                                    Case "damg", "lost", "stol", "othr"
                                        If Not cardPopulatedFromAdjustment AndAlso clnId IsNot Nothing AndAlso clnId.Value <> Guid.Empty Then 'in case card is present in a clinic other than adjustments',
                                            '      then dissociate it from the clinic and create a transaction from OUT
                                            retVal = 1
                                        End If

                                    Case Else
                                        retVal = 2
                                End Select

                            ' The card's last type is already a write-off reason, so only a re-add
                            ' ("radd") adjustment is accepted for it.
                            Case "damg", "lost", "stol", "othr"
                                If Not adjItem.AdjustmentReasonCd.Trim.ToLower().Equals("radd") Then
                                    retVal = 2
                                End If

                            Case Else
                                retVal = 2
                        End Select
                    End If
                Else    'otherwise, card is not in the inventory
                    retVal = 1
                End If

                If retVal <> 0 Then
                    Exit For
                End If

                seqCardNr = GetNextEBTCardNumber(seqCardNr)
            Next index
        End If

        Return retVal

    End Function

    Private Function GetNextEBTCardNumber(ByVal cardNumber As Decimal) As Decimal
        Return GetEBTCardNumber(cardNumber, 2)
    End Function

    ''' <summary>
    ''' Steps through a card range by sequence, not by adding to the full number. The last digit is
    ''' dropped as the check digit, iteration - 1 is added to the remaining base, and
    ''' calculateCheckDigit rebuilds the full number from the new base. Iteration 1 gives the begin
    ''' card itself, 2 gives the next card, and n gives the last card of an n-card range. For a base
    ''' of 123456789012345, iteration 3 yields the card whose base is 123456789012347.
    ''' </summary>
    Private Function GetEBTCardNumber(ByVal cardNumber As Decimal, ByVal iteration As Integer) As Decimal
        ' Decimal.ToString drops leading zeros, so a card number that starts with 0 gives a
        ' shorter base. A 16-digit card has a 15-digit base, which is below 2^53, so the CDbl
        ' round trip keeps it exact.
        Dim strPartialCardnumber As String = cardNumber.ToString().Substring(0, cardNumber.ToString().Length - 1)
        Dim tempCardNumber As Decimal = CDec(CDbl(strPartialCardnumber) + iteration - 1)
        Return Decimal.Parse(_checkDigit.calculateCheckDigit(tempCardNumber.ToString()))

    End Function

    ''' <summary>
    ''' Check if there is overlap of list of EBT card with other cards in the EBT card inventory data-set
    ''' </summary>
    ''' <param name="adjItem">EBT Stock adjustment item</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function CheckCardOverlap(ByVal adjItem As cEBTStockLocalAdjustment) As Boolean
        ' Compares only against other new, unsaved adjustments in the dataset; cards already in
        ' the inventory are checked card by card in Validate. The begin number must be 16 digits
        ' once dashes are removed, and the end number must be present and not "0". Otherwise no
        ' overlap is reported.
        Dim result As Boolean = False

        If Not String.IsNullOrEmpty(adjItem.BeginCardNumber) AndAlso _
            adjItem.BeginCardNumber.Replace("-", "").Trim.Length = 16 AndAlso _
            Not String.IsNullOrEmpty(adjItem.EndCardNumber) AndAlso _
                adjItem.EndCardNumber <> "0" Then
            For Each item As cEBTStockLocalAdjustment In _LAClinicEBTDatasetEntity.cEBTStockLocalAdjustmentList
                If adjItem.isNew AndAlso item.isNew AndAlso _
                    adjItem IsNot item Then
                    'also make sure that the new attempted entry has the complete card number
                    Select Case (Not String.IsNullOrEmpty(adjItem.BeginCardNumber) AndAlso _
                            adjItem.BeginCardNumber.Replace("-", "").Trim.Length = 16 AndAlso _
                            Not String.IsNullOrEmpty(adjItem.EndCardNumber))
                        Case True
                            ' Overlap here means this item's begin falls inside the other item's
                            ' range: not before its begin and not after its end. A range that
                            ' starts inside this one, after its begin, is caught only when that
                            ' other adjustment is itself passed through this check.
                            If adjItem.BeginCardNr < item.BeginCardNr Then
                                Continue For
                            End If
                            ' This test compares text, not numbers. It orders cards correctly only
                            ' when both strings hold the same number of digits in the same format.
                            If adjItem.BeginCardNr.ToString() > item.EndCardNumber Then
                                Continue For
                            End If
                            result = True
                            Exit For
                        Case False
                            If item.BeginCardNr < adjItem.BeginCardNr OrElse _
                                item.BeginCardNr.ToString() > adjItem.EndCardNumber Then
                                If item.EndCardNumber < adjItem.BeginCardNr.ToString() OrElse _
                                    item.EndCardNumber > adjItem.EndCardNumber Then
                                    Continue For
                                End If
                            End If
                            result = True
                            Exit For
                    End Select
                End If
            Next
        End If
        Return result

    End Function

    ''' <summary>
    ''' Returns the read-only cards of a new adjustment's range, in range order. Cards not present
    ''' in cEBTCardReadOnlyList are left out, so the result can be shorter than Quantity. An empty
    ''' list comes back when the begin number or AdjustmentQty is zero. The loop count comes from
    ''' Quantity, while the guard tests AdjustmentQty.
    ''' </summary>
    Private Function GetCardTrans(ByVal adjItem As cEBTStockLocalAdjustment) As ClientList(Of cEBTCardReadOnly)
        Dim cardReadOnlys As New ClientList(Of cEBTCardReadOnly)
        If adjItem.isNew AndAlso adjItem.BeginCardNr <> 0 AndAlso adjItem.AdjustmentQty <> 0 Then
            Dim seqCardNr As Decimal
            seqCardNr = adjItem.BeginCardNr
            For i As Integer = 1 To adjItem.Quantity
                Dim foundCard As Boolean = False
                Dim first As Integer = 0
                ' The binary search finds a card only when cEBTCardReadOnlyList is sorted
                ' ascending by CardNr. An empty list gives last = -1, so no lookup is made.
                Dim last As Integer = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.Count - 1
                'make this a binary search since file may not be in sequential order (due to requirements that clinics can add new cards at any time)
                Do While Not foundCard AndAlso first <= last
                    Dim index As Integer = (first + last) \ 2
                    Dim currentReadOnly As cEBTCardReadOnly = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList(index)
                    If seqCardNr > currentReadOnly.CardNr Then
                        first = index + 1
                    ElseIf seqCardNr < currentReadOnly.CardNr Then
                        last = index - 1
                    ElseIf seqCardNr = currentReadOnly.CardNr Then
                        cardReadOnlys.Add(currentReadOnly)
                        foundCard = True
                    End If
                Loop
                'code below is used if cards are sequential...binary search above takes care of cases where the File is not sequential ascending

                Dim strPartialCardnumber As String = seqCardNr.ToString().Substring(0, seqCardNr.ToString().Length - 1)
                Dim tempCardNumber As Decimal = CDec(CDbl(strPartialCardnumber) + 1)
                seqCardNr = Decimal.Parse(_checkDigit.calculateCheckDigit(tempCardNumber.ToString()))

            Next
        End If
        Return cardReadOnlys

    End Function

    ''' <summary>
    ''' Refills cFilteredAdjustmentList with the adjustments dated on or after RequiredDate,
    ''' comparing dates without their time. A null list leaves the filtered list empty.
    ''' </summary>
    Public Sub GetRecentAdjustmentList(ByVal adjustmentList As ClientList(Of cEBTStockLocalAdjustment))

        Me.Data.cFilteredAdjustmentList.Clear()

        If Not adjustmentList Is Nothing Then
            For Each AdjustmentItem As cEBTStockLocalAdjustment In adjustmentList
                If AdjustmentItem.AdjustmentDt.Date.CompareTo(Me.RequiredDate.Date) >= 0 Then
                    Me.Data.cFilteredAdjustmentList.Add(AdjustmentItem)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Keeps each new filtered adjustment's EBTCards and EBTCardsTransactions dictionaries, and the
    ''' dataset's cEBTCardList, in step with the adjustment's current range and values. Both
    ''' dictionaries are keyed by card number and hold one transaction per card per adjustment, so
    ''' running this again does not duplicate transactions.
    ''' </summary>
    Private Sub UpdateEBTCard()
        For Each adjItem As cEBTStockLocalAdjustment In _LAClinicEBTDatasetEntity.cFilteredAdjustmentList
            If adjItem.isNew Then
                Dim cardReadOnlyList As ClientList(Of cEBTCardReadOnly) = GetCardTrans(adjItem)
                ' The whole block, including removal of cards that left the range, runs only when
                ' at least one card of the range is in the read-only list. Otherwise the
                ' adjustment's dictionaries are left as they were.
                If cardReadOnlyList IsNot Nothing AndAlso cardReadOnlyList.Count > 0 Then
                    Dim adjCards As New List(Of Decimal)
                    For index As Integer = 0 To cardReadOnlyList.Count - 1

                        Dim csReadOnly As cEBTCardReadOnly = cardReadOnlyList(index)
                        Dim card As cEBTCard
                        Dim transaction As cEBTCardTransaction

                        If Not adjItem.EBTCardsTransactions.ContainsKey(csReadOnly.CardNr) Then
                            card = _LAClinicEBTDatasetEntity.cEBTCardList.FirstOrDefault(Function(item) item.CardNr = csReadOnly.CardNr)

                            ' A card already in cEBTCardList, for example one added by another
                            ' adjustment, gets an extra transaction instead of a second card
                            ' object.
                            If card Is Nothing Then  'card is not in EBT inventory data set entity already
                                If adjItem.Cln_ID IsNot Nothing Then   'card will only be found in EBT card inventory per individual clinic
                                    card = New cEBTCard(True, csReadOnly.ID, csReadOnly.CardNr, csReadOnly.IncF_ID, adjItem.LA_ID, adjItem.Cln_ID, adjItem.AdjustmentDt, adjItem.AdjustmentReasonCd)
                                Else 'card will only be found in EBT card inventory per LA
                                    card = New cEBTCard(True, csReadOnly.ID, csReadOnly.CardNr, csReadOnly.IncF_ID, adjItem.LA_ID, Nothing, adjItem.AdjustmentDt, adjItem.AdjustmentReasonCd)
                                End If
                                transaction = card.cEBTCardTransactionList.Item(0) 'the transaction in the cEBTCard contructor for the first transaction is created with the LA ID and Cln ID

                                _LAClinicEBTDatasetEntity.cEBTCardList.Add(card)
                            Else 'card is already in EBT inventory data set entity
                                If adjItem.Cln_ID IsNot Nothing Then
                                    transaction = New cEBTCardTransaction(adjItem.AdjustmentReasonCd, csReadOnly.ID, adjItem.LA_ID, adjItem.Cln_ID.Value, adjItem.AdjustmentDt)
                                Else
                                    transaction = New cEBTCardTransaction(adjItem.AdjustmentReasonCd, csReadOnly.ID, adjItem.LA_ID, Nothing, adjItem.AdjustmentDt)
                                End If
                                card.cEBTCardTransactionList.Add(transaction)
                            End If

                            adjItem.EBTCardsTransactions.Add(csReadOnly.CardNr, transaction)

                            If Not adjItem.EBTCards.ContainsKey(csReadOnly.CardNr) Then
                                adjItem.EBTCards.Add(csReadOnly.CardNr, csReadOnly) 'add the EBT card to the cEBTStockLocalAdjustment EBT card dictionary
                            End If
                        Else 'transaction exists, update in case of changed values
                            ' The transaction is edited in place, so a changed date, LA, clinic or
                            ' reason on the adjustment reaches the transaction that will be saved.
                            transaction = adjItem.EBTCardsTransactions.Item(csReadOnly.CardNr) 'get transaction from adjustment transaction dictionary
                            If Not (transaction.TransactionDt.HasValue AndAlso transaction.TransactionDt.Value.Equals(adjItem.AdjustmentDt)) Then
                                transaction.TransactionDt = adjItem.AdjustmentDt
                            End If
                            If Not (transaction.LA_ID.HasValue AndAlso transaction.LA_ID.Value.Equals(adjItem.LA_ID)) Then
                                transaction.LA_ID = adjItem.LA_ID
                            End If
                            If adjItem.Cln_ID IsNot Nothing Then
                                If transaction.Cln_ID Is Nothing OrElse Not transaction.Cln_ID.Value.Equals(adjItem.Cln_ID.Value) Then
                                    transaction.Cln_ID = adjItem.Cln_ID
                                End If
                            ElseIf transaction.Cln_ID IsNot Nothing Then
                                ' Clearing the clinic on the adjustment clears it on the
                                ' transaction too.
                                transaction.Cln_ID = adjItem.Cln_ID
                            End If
                            transaction.EBTTransactionTypeCd = adjItem.AdjustmentReasonCd
                        End If
                        adjCards.Add(csReadOnly.CardNr)

                    Next index

                    ' Cards are collected first and removed afterwards, because removing keys from
                    ' EBTCards while enumerating its Keys would throw.
                    Dim removeCards As New List(Of Decimal)
                    For Each card As Decimal In adjItem.EBTCards.Keys
                        If Not adjCards.Contains(card) Then
                            removeCards.Add(card)
                        End If
                    Next

                    For Each card As Decimal In removeCards
                        Dim cur_card As cEBTCard = _LAClinicEBTDatasetEntity.cEBTCardList.FirstOrDefault(Function(item) item.CardNr = card)
                        If cur_card IsNot Nothing Then
                            cur_card.cEBTCardTransactionList.Remove(adjItem.EBTCardsTransactions(card))
                            ' A card with no transactions left is dropped from the dataset's card
                            ' list as well.
                            If cur_card.cEBTCardTransactionList.Count = 0 Then
                                _LAClinicEBTDatasetEntity.cEBTCardList.Remove(cur_card)
                            End If
                        End If
                        adjItem.EBTCards.Remove(card)
                        adjItem.EBTCardsTransactions.Remove(card)
                    Next

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Undoes what UpdateEBTCard recorded for one adjustment. ToList copies the keys because the
    ''' dictionary is changed inside the loop.
    ''' </summary>
    Public Sub RemoveEBTCardTransactions(ByVal adjitem As cEBTStockLocalAdjustment)

        For Each card As Decimal In adjitem.EBTCards.Keys.ToList()
            'check for the card as the could have been deleted last save
            Dim toDelete_card As cEBTCard = _LAClinicEBTDatasetEntity.cEBTCardList.FirstOrDefault(Function(item) item.CardNr = card)
            If toDelete_card IsNot Nothing Then
                toDelete_card.cEBTCardTransactionList.Remove(adjitem.EBTCardsTransactions(card))
                If toDelete_card.cEBTCardTransactionList.Count = 0 Then
                    _LAClinicEBTDatasetEntity.cEBTCardList.Remove(toDelete_card)
                End If
            End If
            adjitem.EBTCards.Remove(card)
            adjitem.EBTCardsTransactions.Remove(card)
        Next

    End Sub

    Public Function GetDeleteConfirmation() As Boolean
        Dim publicError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage

        'Get error message from ErrorMessageController...
        Dim theErrorController As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = Me.WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)()

        publicError = theErrorController.GetErrorMessage(9040)
        publicError.PublicErrorDc = String.Format(publicError.PublicErrorDc, "Adjustment Record")

        If MessageBox.Show(publicError.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(System.Windows.Forms.DialogResult.Yes) Then
            Return True
        Else
            Return False
        End If

    End Function

#Region "Validate"

    ''' <summary>
    ''' Runs the validation block rules and then the card checks for each adjustment, and publishes
    ''' all errors together. _strErrorMsg is rebuilt on every call, and Save refuses to run while it
    ''' holds text, so Save depends on the most recent validation call.
    ''' </summary>
    Public Function Validate(ByVal adjustmentList As ClientList(Of cEBTStockLocalAdjustment)) As Boolean
        'Get error message from ErrorMessageController...
        Dim theErrorController As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = Me.WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True)

        'error message list
        Dim errmsgList As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        _strErrorMsg = New System.Text.StringBuilder()

        For Each item As cEBTStockLocalAdjustment In adjustmentList
            'check business rule
            Dim theResults As ValidationResults = Validation.Validate(Of cEBTStockLocalAdjustment)(item)

            'For each validation results.,
            For Each validationResult As WICValidationResult In theResults

                'Get Error Message Object
                Dim errMessage As TALMEBEX.ErrorMessageController.Interface.BusinessEntities.cErrorMessage = theErrorController.GetErrorMessage(Convert.ToInt32(validationResult.Message))

                'Set the Public Error Description (PublicErrorDc)
                errMessage.PublicErrorDc = String.Format(errMessage.PublicErrorDc, validationResult.Parameters)
                _strErrorMsg.AppendLine(errMessage.PublicErrorDc)

                'Add this error message to the Error Message List
                errmsgList.Add(errMessage)
            Next

            If item.isNew Then
                If Not String.IsNullOrEmpty(item.BeginCardNumber) AndAlso _
                     item.BeginCardNumber.Replace("-", "").Trim.Length = 16 Then
                    'Begin card: verify card overlap within the existing EBT inventory:

                    If item.AdjustmentQty > 0 Then
                        Dim currentCardNr As Decimal = item.BeginCardNr
                        ' endCardNr is the last card of the range and is used only in the message.
                        ' For a quantity of 3, it is the card two sequence steps after the begin
                        ' card.
                        Dim endCardNr As Decimal = GetEBTCardNumber(currentCardNr, item.AdjustmentQty)
                        For index As Integer = 0 To item.AdjustmentQty - 1
                            Dim argHash As New Hashtable
                            argHash.Add("CardNr", currentCardNr)  'just get by card number
                            Dim cardReadOnly As cEBTCardReadOnly = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.FindFirstInTheList(argHash)
                            If cardReadOnly IsNot Nothing Then
                                'card found = the EBT inventory
                                'card already assigned in the EBT inventory
                                'MFU 301 - if card already issued (part of the array), 40007 error results (card already exists) and process should terminate
                                If cardReadOnly.IncF_ID IsNot Nothing AndAlso Not cardReadOnly.IncF_ID.Equals(Guid.Empty) Then
                                    'return the EBT card range already existing in the system as an error message.
                                    Dim theError = theErrorController.GetErrorMessage(40007)
                                    theError.PublicErrorDc = String.Format(theError.PublicErrorDc, item.BeginCardNr.ToString("########-#######-#"), endCardNr.ToString("########-#######-#"))
                                    _strErrorMsg.AppendLine(theError.PublicErrorDc)
                                    'Add this error message to the Error Message List
                                    errmsgList.Add(theError)
                                    ' One 40007 error per item is enough, so the range check stops
                                    ' at the first issued card.
                                    Exit For
                                End If
                            End If
                            currentCardNr = GetNextEBTCardNumber(currentCardNr)
                        Next
                    Else 'manually increment qty to 1 if qty = 0 (card destroyed prior to receipt by client)
                        Dim argHash As New Hashtable
                        argHash.Add("CardNr", item.BeginCardNr)  'just get by card number
                        Dim cardReadOnly As cEBTCardReadOnly = _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.FindFirstInTheList(argHash)
                        If cardReadOnly IsNot Nothing Then
                            'card found = the EBT inventory
                            'card already assigned in the EBT inventory
                            'MFU 301 - if card already issued (part of the array), 40007 error results (card already exists) and process should terminate
                            If cardReadOnly.IncF_ID IsNot Nothing AndAlso Not cardReadOnly.IncF_ID.Equals(Guid.Empty) Then
                                'return the EBT card range already existing in the system as an error message.
                                Dim theError = theErrorController.GetErrorMessage(40007)
                                theError.PublicErrorDc = String.Format(theError.PublicErrorDc, item.BeginCardNr.ToString("########-#######-#"), item.BeginCardNr.ToString("########-#######-#"))
                                _strErrorMsg.AppendLine(theError.PublicErrorDc)
                                'Add this error message to the Error Message List
                                errmsgList.Add(theError)
                            End If
                        End If
                    End If
                End If
                'if card already exists in the EBT data set entity
                If CheckCardOverlap(item) Then  'card already exists in the EBT inventory
                    Dim theError = theErrorController.GetErrorMessage(9096)
                    theError.PublicErrorDc = String.Format(theError.PublicErrorDc, item.BeginCardNr.ToString("########-#######-#"), item.EndCardNumber, "Adjustment")
                    _strErrorMsg.AppendLine(theError.PublicErrorDc)
                    'Add this error message to the Error Message List
                    errmsgList.Add(theError)
                End If

                'NP 434:
                'Note when cards are added to an inventory through an adjustment,
                'per BL rule BR-54, the begin-date of the inventory item  should be 
                'set to the adjustment-date
                Dim iCheckCard As Byte = Me.CheckCardInventory(item)
                Select Case iCheckCard
                    Case 1
                        Dim theError = theErrorController.GetErrorMessage(40006)
                        Dim endCardNr As Decimal
                        ' A zero quantity is reported as the single begin card, since iteration 1
                        ' returns the begin card itself.
                        If item.AdjustmentQty <> 0 Then
                            'NP BL Rule 31 - adding a card back which was active before in the inventory is an error
                            'consider the range of cards to be added back, so choose the max
                            endCardNr = GetEBTCardNumber(item.BeginCardNr, item.AdjustmentQty)
                        Else
                            endCardNr = GetEBTCardNumber(item.BeginCardNr, 1)
                        End If
                        theError.PublicErrorDc = String.Format(theError.PublicErrorDc, item.BeginCardNr.ToString("########-#######-#"), endCardNr.ToString("########-#######-#"))
                        _strErrorMsg.AppendLine(theError.PublicErrorDc)
                        'Add this error message to the Error Message List
                        errmsgList.Add(theError)
                    Case 2
                        Dim theError = theErrorController.GetErrorMessage(40008)
                        Dim endCardNr As Decimal
                        If item.AdjustmentQty <> 0 Then
                            endCardNr = GetEBTCardNumber(item.BeginCardNr, item.AdjustmentQty)
                        Else
                            endCardNr = GetEBTCardNumber(item.BeginCardNr, 1)
                        End If
                        theError.PublicErrorDc = String.Format(theError.PublicErrorDc, item.BeginCardNr.ToString("########-#######-#"), endCardNr.ToString("########-#######-#"))
                        _strErrorMsg.AppendLine(theError.PublicErrorDc)
                        'Add this error message to the Error Message List
                        errmsgList.Add(theError)
                End Select
            End If

        Next

        ' The list is published even when it is empty.
        RaiseEvent SendMessages(Me, New Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errmsgList))
        Return (errmsgList.Count = 0)
    End Function

    ''' <summary>
    ''' Checks that an LA or clinic row was chosen; the blank first row of GetLAClinicList has an
    ''' empty LA_ID and fails here. This also replaces _strErrorMsg, so text left by the last
    ''' adjustment validation is discarded.
    ''' </summary>
    Public Function Validate(ByVal item As cClinicList) As Boolean
        'Get error message from ErrorMessageController...
        Dim theErrorController As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = Me.WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True)

        'error message list
        Dim errmsgList As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        _strErrorMsg = New System.Text.StringBuilder()

        If item.LA_ID.Equals(Guid.Empty) Then
            'PL/CL is required.
            Dim theError = theErrorController.GetErrorMessage(9001)
            theError.PublicErrorDc = String.Format(theError.PublicErrorDc, "LA / Clinic")
            _strErrorMsg.AppendLine(theError.PublicErrorDc)
            'Add this error message to the Error Message List
            errmsgList.Add(theError)
        End If

        RaiseEvent SendMessages(Me, New Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errmsgList))
        Return (errmsgList.Count = 0)
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Reads a card number from the EDIS reader into EBTCard. InitializeEDIS returns empty text on
    ''' success and error text otherwise. The value read must parse as a Decimal. On any error a
    ''' message box is shown and the earlier card number is kept.
    ''' </summary>
    Public Sub GetEBTCard()
        Dim ebtCardNumber As String = "0"
        Dim cardReader As EDIS.EDIS = Nothing
        Dim initializeError As String = String.Empty
        Dim errStr As String

        RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)(EDISInsertText, True))
        Application.DoEvents()

        ' Reader texts are fetched once per presenter and reused on later reads.
        If _cardReaderTextList Is Nothing OrElse _cardReaderTextList.Count = 0 Then
            _cardReaderTextList = _cardReaderTextService.GetCardReaderTexts()  'is one call for all the texts enough...needs to be used as needed in the combo box control in configuring card reader form
        End If

        errStr = String.Empty
        initializeError = _edisService.InitializeEDIS()

        If String.IsNullOrWhiteSpace(initializeError) Then
            cardReader = _edisService.EDIS

            'DR 359: Pass text value ...
            SetCardReaderText(cardReader)

            ebtCardNumber = _edisService.ReadPAN()
            Dim card As Decimal = 0
            If Not String.IsNullOrWhiteSpace(ebtCardNumber) AndAlso ebtCardNumber.Length > 0 AndAlso Decimal.TryParse(ebtCardNumber, card) Then
                If Not cardReader Is Nothing AndAlso Not cardReader.CardResult Is Nothing Then
                    ' A parsed number is still rejected when the reader reports that its last read
                    ' failed.
                    If Not cardReader.CardResult.LastSuccess Then
                        errStr = cardReader.CardResult.LastErrorMessage    'reread the card
                    End If
                End If
            Else
                Dim theError = Me.WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True).GetErrorMessage(10104)
                errStr = theError.PublicErrorCd.ToString() & " " & theError.PublicErrorDc & " " & ebtCardNumber  'REread the card
            End If
        Else
            errStr = initializeError 'if any error returned
        End If

        If Not String.IsNullOrWhiteSpace(errStr) Then 'Retry loop is being performed by EDIS controller. If anything coming here, show an error and close the form...
            'Display the error in message
            MessageBox.Show(errStr, "EBT Card Reader Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            _ebtCardNumber = ebtCardNumber
        End If

        ' The reader is set back to its default text after every read that obtained a reader
        ' object, whether it succeeded or not.
        If Not cardReader Is Nothing Then
            cardReader.Display(EDISInitializeText)
        End If

        RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
        Application.DoEvents()
    End Sub

    Private Sub SetCardReaderText(ByRef cardReader As EDIS.EDIS)
        If Not cardReader Is Nothing Then
            Dim textList As Concurrent.ConcurrentBag(Of EDISDataDefinitions.CardReaderText) = New Concurrent.ConcurrentBag(Of EDISDataDefinitions.CardReaderText)
            For Each text As TALMEBEX.CardReaderTextController.Interface.BusinessEntities.cCardReaderTextReadOnly In _cardReaderTextList
                Dim textItem As EDISDataDefinitions.CardReaderText = Nothing
                ' Setting fields right after assigning Nothing works only while CardReaderText is
                ' a value type; a class would throw here.
                textItem.type = text.Type
                textItem.language = text.OutputLanguageCd
                textItem.readerMsg = text.DisplayText
                textList.Add(textItem)
            Next
            cardReader.SetCardReaderText(textList)
        End If

    End Sub
    ''' <summary>
    ''' Refuses to save while the last validation left error text. Returns True without calling the
    ''' service when nothing needs saving.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        Dim saveSucceeded As Boolean = True

        Me.View.setFocus()

        If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
            'DR 346
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Updating EBT Card Transactions ...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            Try
                ' When the flag is set, CheckAndSave has already run UpdateEBTCard, so it is not run
                ' twice.
                If (Not _laClinicEBTSelected) Then
                    Me.UpdateEBTCard()
                End If

                If Me._LAClinicEBTDatasetEntity.CheckIfSaveNeeded Then
                    'Show message to Save...
                    RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Saving LA/Clinic Adjustments and EBT Card Transactions ..."))
                    Application.DoEvents()
                    View.SetCursor(Cursors.WaitCursor)

                    'call Operation Service to Save LAClinicEBTDatasetEntity..
                    'First, remove all the read-only before save
                    Me._LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.Clear()
                    Me._LAClinicEBTDatasetEntity.RemoveUnchanged()

                    Dim ebtStockList As TALMEBEX.Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity
                    ebtStockList = Me._operationService.SaveLAClinicEBTStock(Me._translator.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.LAClinicEBTStockDatasetEntity)(Me._LAClinicEBTDatasetEntity))
                    'Translate the returned BO to CSBE.cLAClinicEBTDatasetEntity
                    Me._LAClinicEBTDatasetEntity = Me._translator.Translate(Of cLAClinicEBTStockDatasetEntity)(ebtStockList)
                    _laClinicEBTSelected = False

                    'DR526
                    View.refreshBindData()
                    'The save was successful.
                    saveSucceeded = True
                End If

            Finally
                RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
                Application.DoEvents()
                View.SetCursor(Cursors.Default)
            End Try
        Else
            MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            saveSucceeded = False
        End If

        Return saveSucceeded

    End Function

    ''' <summary>
    ''' Decides whether the view may close. With the flag set, cards are synced and the dataset is
    ''' parked in WorkItem.State for OnViewReady to reuse, without asking. Otherwise the parked copy
    ''' is dropped, and if anything changed the user chooses: Yes saves, No closes and discards,
    ''' Cancel keeps the view open.
    ''' </summary>
    Protected Function CheckAndSave() As Boolean

        Dim saveSucceeded As Boolean = True
        Dim changesMade As Boolean = False

        Me.View.setFocus()

        Try
            'DR 346
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Checking to save LA/Clinic EBT Adjustments ...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            'Check to save.
            changesMade = Me.Data.CheckIfSaveNeeded
            Select Case _laClinicEBTSelected
                Case True
                    If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
                        Me.UpdateEBTCard()
                        MyBase.WorkItem.State("LAClinicEBTDatasetEntity") = Me._LAClinicEBTDatasetEntity
                    Else
                        MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        saveSucceeded = False
                    End If
                Case False
                    'Check if it's dirty
                    MyBase.WorkItem.State.Remove("LAClinicEBTDatasetEntity")
                    If changesMade Then

                        'NP 348:
                        'Get error message from ErrorMessageController...

                        Dim theErrorController As TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService = Me.WorkItem.Services.Get(Of TALMEBEX.ErrorMessageController.Interface.Services.IErrorMessageService)(True)
                        Dim publicError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = theErrorController.GetErrorMessage(9041)

                        'Ask user if they want to save changes whether to Save the changes or discard...
                        'Display dialog...
                        Select Case MessageBox.Show(publicError.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            Case DialogResult.Yes
                                'call this.save() which will check for the change flag and will check for the appropriate data required to save...,
                                'if these checks pass, it will call the Operation Service to save the changes...
                                saveSucceeded = Me.Save()
                            Case DialogResult.No
                                'Discard the changes. 
                                'This is done on the prior view (inventory statistics) which then reloads from the data store, removing the unchanged adjustments and ebt transactions
                                'We just exit...,
                                saveSucceeded = True
                            Case DialogResult.Cancel
                                saveSucceeded = False
                        End Select
                    Else
                        'Nothing changed
                        'We just exit...,
                        saveSucceeded = True
                    End If
            End Select

            ' Cleared so the next close goes through the normal prompt.
            _laClinicEBTSelected = False
        Catch
            Throw
        Finally
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)

        End Try
        Return (saveSucceeded)

    End Function

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        View.PrepareToClose()

    End Sub

    ''' <summary>
    ''' Teardown order: close the view, drop the dataset, remove the save task and status menu,
    ''' dispose the view, then dispose the presenter. Nothing may touch members after Me.Dispose.
    ''' </summary>
    Public Sub OnCloseView()

        MyBase.CloseView()
        _LAClinicEBTDatasetEntity = Nothing
        'Remove the save workspace item from the parent form.
        MyBase.RemoveSaveTask()

        'remove the Status Menu
        RemoveSystemMessage()

        'Code added as per suggest from LoB at the time beta testing
        'Call dispose ony my view if it implement IDisposable interface. 
        If TypeOf View Is IDisposable Then
            CType(View, IDisposable).Dispose()
        End If

        'Remove component from list of reference in the parent via called dispose...,
        Me.Dispose()


    End Sub

    ''' <summary>
    ''' e.Data carries the result back to the publisher of the close event; the view closes only
    ''' when CheckAndSave returns True.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        'Code all the events here after...,
        'Check if save is require...
        e.Data = CheckAndSave()
        If e.Data Then
            'close the view only if no dirty and the dataset is saved successfully.
            OnCloseView()
        End If
    End Sub


    <EventSubscription("CloseYourView", ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        'Handle on CloseYourView event.... when close button on the toolstrip was clicked.
        CloseMyView(e)
    End Sub

    <EventSubscription("Close", ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        'Handle on Close event.... when parent Save button was clicked.
        CloseMyView(e)
    End Sub


#End Region

End Class
