' Shows a summary of EBT card inventory for each local agency and clinic the user may see, and
' saves edits back through the operation proxy service. OnViewReady gets the stock dataset from
' WorkItem state or from the service. GetData then builds and filters the threshold rows, and
' CalculateInventory fills in their figures before the rows are sorted and bound. Save sends
' changed rows, replaces the dataset with the service's reply, and reruns the same build,
' calculate and sort sequence. On close, CheckAndSave either keeps the dataset in WorkItem state
' for reuse or offers to save it. _strErrorMsg, filled by Validate, blocks both Save and that
' state hand-off while it holds text.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.LAClinicCountiesController.Interface
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LAClinicEBTInventory.Interface
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.LAClinicEBTInventory.Interface.Services
Imports TALMEBEX.SecurityController.Interface
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports System.ComponentModel
Imports System.Text

Public Class LAClinicEBTSummaryPresenter
    Inherits Presenter(Of ILAClinicEBTSummary)

    Private _operationService As IOperationProxyService
    Private _translator As IEntityTranslatorService
    Private _laService As ILocalAgencyService
    ''' <summary>
    ''' Rebuilt on each Validate call. Save and CheckAndSave treat Nothing or an empty builder as no
    ''' errors, so before the first Validate nothing is blocked.
    ''' </summary>
    Private _strErrorMsg As StringBuilder
    ' Entities
    Private _LAClinicEBTDatasetEntity As cLAClinicEBTStockDatasetEntity
    Dim _EBTCardTransactionList As ClientList(Of cEBTCardTransaction)
    ''' <summary>
    ''' Set by LAClinicEBTNodeSelected and read and reset by CheckAndSave, where it decides whether
    ''' the dataset is kept in WorkItem state or dropped.
    ''' </summary>
    Private _laClinicEBTSelected As Boolean = False
    ''' <summary>
    ''' Keyed by clinic ID with the clinic's LA ID as value. ContainsKey asks whether the user has a
    ''' clinic, and ContainsValue asks whether the user has any clinic in an LA.
    ''' </summary>
    Private _userClinicList As Dictionary(Of Guid, Guid)
    ''' <summary>
    ''' Holds the clinics flagged InventoryPointIn and is refilled by each CalculateInventory run.
    ''' The LA branch uses it to skip cards held at clinics that have rows of their own.
    ''' </summary>
    Private _clinicInvList As ClientList(Of cClinicList) = New ClientList(Of cClinicList)

    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cErrorMessage)))

#Region " Define Publish Event "

    <EventPublication("LA/Clinic EBT", PublicationScope.Global)> _
    Public Event LAClinicEBTSelected As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cErrorMessage)))
    ' Define Publish Event for Status Update
    <EventPublication("StatusUpdate", PublicationScope.Global)> _
    Public Event ShowStatusMessage As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of String))

    <EventPublication("StatusUpdateWithLock", PublicationScope.Global)> _
    Public Event ShowStatusMessageWithLock As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean))
#End Region

#Region " Define Subscribe Event "

    ' Subscribe to event
    <EventSubscription("LA/Clinic EBT", Thread:=ThreadOption.UserInterface)> _
    Public Sub LAClinicEBTNodeSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any publication on this topic sets the flag, so the next CheckAndSave keeps the dataset
        ' in state instead of prompting to save.
        _laClinicEBTSelected = True
    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' Nothing before OnViewReady and after OnCloseView. CheckAndSave reads it to ask whether a
    ''' save is needed.
    ''' </summary>
    Public ReadOnly Property Data() As cLAClinicEBTStockDatasetEntity
        Get
            Return _LAClinicEBTDatasetEntity
        End Get
    End Property

    ''' <summary>
    ''' Calls the service on every access; GetData reads it once per run.
    ''' </summary>
    Private ReadOnly Property LocalAgencyList() As ClientList(Of cLocalAgency)
        Get
            Return _laService.GetLocalAgencies(False, True)
        End Get

    End Property

    ''' <summary>
    ''' Evaluated on each access as midnight today minus twelve months. A shipment shipped on that
    ''' same calendar day a year ago still counts, and one shipped the day before does not.
    ''' </summary>
    Private ReadOnly Property ReqdDate() As Date
        Get
            Return Date.Today.AddMonths(-12)

        End Get
    End Property

#End Region


    ''' <summary>
    ''' The local agency service arrives separately through the LAService setter and must be set
    ''' before OnViewReady, because GetData and CalculateInventory call it.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal operationService As IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        _translator = translator
        _operationService = operationService
    End Sub

    <ServiceDependency()> _
    Public WriteOnly Property LAService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _laService = value
        End Set
    End Property

    Public Overrides Sub OnViewReady()
        Try
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Getting LA/Clinic EBT Summary...", True))
            ' Pumps pending messages so the locked status text is painted before the blocking load
            ' starts.
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            MyBase.OnViewReady()
            AddSaveTask("Save", "&Save")

            ' Get the dataset from WorkItem store
            _LAClinicEBTDatasetEntity = CType(WorkItem.State("LAClinicEBTDatasetEntity"), cLAClinicEBTStockDatasetEntity)
            ' A dataset left in WorkItem state by CheckAndSave is reused as it stands, unsaved
            ' edits included. Only when none is there is a fresh copy fetched and translated into
            ' the client entity.
            If _LAClinicEBTDatasetEntity Is Nothing Then
                Dim LAClinicEBTDataset As LAClinicEBTStockDatasetEntity = _operationService.GetLAClinicEBTStock()
                _LAClinicEBTDatasetEntity = _translator.Translate(Of cLAClinicEBTStockDatasetEntity)(LAClinicEBTDataset)
            End If
            ' GetData must run first: CalculateInventory walks only the filtered list that GetData
            ' builds.
            GetData()
            CalculateInventory()
            ' Orders rows by agency FF ID and then clinic FF ID, values that CalculateInventory
            ' has just set, so an agency's row and its clinics' rows sit together. The list is
            ' replaced by a new ClientList rather than sorted in place.
            If _LAClinicEBTDatasetEntity.cFilteredThresholdList.Count > 0 Then
                'Sort the data
                Dim sortedList As IEnumerable(Of cEBTStockLocalThreshold) = From item As cEBTStockLocalThreshold In _
                                                                  _LAClinicEBTDatasetEntity.cFilteredThresholdList _
                                                                 Order By item.FFLocalAgencyID, item.FFClinicID
                Dim newList As New ClientList(Of cEBTStockLocalThreshold)
                newList.AddRange(sortedList)
                _LAClinicEBTDatasetEntity.cFilteredThresholdList = newList
                newList = Nothing
                sortedList = Nothing
            End If
            ' Binding happens before the view is made read-only.
            View.bindData()
            View.makeReadonly(True)
            ShowSystemMessage()
        Catch ex As Exception
            ' Rethrowing still lets Finally reset the status text and cursor.
            Throw
        Finally
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)
        End Try
    End Sub

    Public Function Setsecurity(ByVal viewName As String, ByVal LAID As Guid, Optional ByVal clinicId As Guid? = Nothing) As TALMEBEX.Infrastructure.Interface.IUnitAccess
        ' Asks the security service for access to one view at LA level, or at clinic level when
        ' clinicId is given. GetData passes Nothing for rows that have no clinic.
        Return WorkItem.Services.Get(Of ISecurityService)(True).GetUnitPermission(viewName, LAID, clinicId)
    End Function

    Public Function GetViewLevelAccess(ByVal viewName As String) As Level
        Return WorkItem.Services.Get(Of ISecurityService)(True).GetViewPermissionLevel(viewName)
    End Function

    Public Function GetUpdateLevel(ByVal viewName As String) As Level
        Return WorkItem.Services.Get(Of ISecurityService)(True).GetUpdatePermissionLevel(viewName)
    End Function


    Private Sub GetData()
        Dim thresholdItem As cEBTStockLocalThreshold = Nothing
        Dim laAccess As IUnitAccess = Nothing
        Dim clinicList As IEnumerable(Of cClinicList) = Nothing
        ' A new dictionary on each run, so a rerun after Save reflects the clinics the user has
        ' now. A repeated clinic ID would make Add throw.
        _userClinicList = New Dictionary(Of Guid, Guid)
        '
        'First get the user clinics and put it into a dictionary.
        For Each clinicItem As cClinicList In _laService.GetMyClinics(False, True)
            _userClinicList.Add(clinicItem.ID, clinicItem.LA_ID)
        Next
        'Go thru list of LAs to populate the FilteredCaseload.
        For Each laItem As cLocalAgency In LocalAgencyList
            'Add Case for LA only
            Dim dictionary As New Hashtable
            ' The LA_ID key plus an empty clinic key picks out the agency-level row. Its result is
            ' read from thresholdItem afterwards.
            dictionary.Add("LA_ID", laItem.ID)
            dictionary.Add("Cln_Id", Guid.Empty)
            _LAClinicEBTDatasetEntity.cEBTStockLocalThresholdList.FindFirstInTheList(dictionary, thresholdItem)
            ' The agency row is created only when the user has at least one clinic in that agency.
            If thresholdItem Is Nothing AndAlso _userClinicList.ContainsValue(laItem.ID) Then
                thresholdItem = New cEBTStockLocalThreshold(laItem.ID, Nothing)
                thresholdItem.Cln_ID = Guid.Empty
                _LAClinicEBTDatasetEntity.cEBTStockLocalThresholdList.Add(thresholdItem)
            End If
            'Add Case for clinics.
            'Search the clinic only in clinicID list
            clinicList = laItem.cClinicListList.FindAll(Function(item) If(item.InventoryPointIn, False))
            If thresholdItem IsNot Nothing Then
                'Set a flag if there are clinics which are not present.
                thresholdItem.clinicInvPt = (clinicList IsNot Nothing AndAlso clinicList.Count < laItem.cClinicListList.Count AndAlso _userClinicList.ContainsValue(laItem.ID))
            End If
            If clinicList IsNot Nothing AndAlso clinicList.Count > 0 Then
                For Each clinicItem As cClinicList In clinicList
                    dictionary.Clear()
                    dictionary.Add("LA_ID", clinicItem.LA_ID)
                    dictionary.Add("Cln_ID", clinicItem.ID)
                    ' Looks up the row for this clinic within its agency.
                    _LAClinicEBTDatasetEntity.cEBTStockLocalThresholdList.FindFirstInTheList(dictionary, thresholdItem)
                    'Create a case for clinic, if user has permission.
                    If thresholdItem Is Nothing AndAlso _userClinicList.ContainsKey(clinicItem.ID) Then
                        thresholdItem = New cEBTStockLocalThreshold(clinicItem.LA_ID, clinicItem.ID)
                        _LAClinicEBTDatasetEntity.cEBTStockLocalThresholdList.Add(thresholdItem)
                    End If
                    ' The flag becomes whether the user has this clinic, so stored rows for other
                    ' clinics stay hidden.
                    If thresholdItem IsNot Nothing Then thresholdItem.clinicInvPt = _userClinicList.ContainsKey(clinicItem.ID)
                Next
            End If
        Next

        'Add the data to  FilteredEBTThreshold.
        If _LAClinicEBTDatasetEntity.cFilteredThresholdList.Count > 0 Then
            ' The filtered list is rebuilt from scratch from the full threshold list each run.
            _LAClinicEBTDatasetEntity.cFilteredThresholdList.Clear()
        End If
        For Each thresholdItem In _LAClinicEBTDatasetEntity.cEBTStockLocalThresholdList
            'Check if user has permission for LA/Clinic
            If thresholdItem.Cln_ID IsNot Nothing AndAlso thresholdItem.Cln_ID <> Guid.Empty Then
                ' Rows with a real clinic ID are checked at clinic level, and all others at agency
                ' level.
                laAccess = Setsecurity("LA/Clinic EBT Card Inventory - Summary", thresholdItem.LA_ID, thresholdItem.Cln_ID)
            Else
                laAccess = Setsecurity("LA/Clinic EBT Card Inventory - Summary", thresholdItem.LA_ID, Nothing)
            End If
            ' A row is shown only with access granted and its clinicInvPt flag set. Both
            ' conditions are needed.
            If laAccess IsNot Nothing AndAlso laAccess.CanAccess AndAlso thresholdItem.clinicInvPt Then
                _LAClinicEBTDatasetEntity.cFilteredThresholdList.Add(thresholdItem)
            End If
        Next

    End Sub

    Private Sub CalculateInventory()
        ' Loads every clinic once. The same list serves the inventory-point cache and each per-row
        ' lookup.
        Dim clinics As ClientList(Of cClinicList) = _laService.GetClinics()
        Dim hash As New Hashtable()
        hash.Add("InventoryPointIn", True)
        _clinicInvList = clinics.FindIntheList(hash)
        For Each thresholdItem As cEBTStockLocalThreshold In _LAClinicEBTDatasetEntity.cFilteredThresholdList
            CalculateInventory(thresholdItem, clinics)
        Next
    End Sub

    ''' <summary>
    ''' Fills one row's names, FF IDs, current inventory, twelve-month received quantity, months of
    ''' stock and warning text. Clinic rows count only their own clinic's data; agency rows count
    ''' agency-level data plus clinics that are not inventory points.
    ''' </summary>
    Private Sub CalculateInventory(ByVal thresholdItem As cEBTStockLocalThreshold, ByVal clinics As ClientList(Of cClinicList))
        Dim cardInvQty As Integer = 0
        Dim recdQty As Integer = 0
        Dim addRemoveQty As Integer = 0
        Dim localAgencyItem As cLocalAgency = _laService.GetLocalAgency(thresholdItem.LA_ID)
        thresholdItem.FFLocalAgencyID = localAgencyItem.FFLocalAgencyID

        If thresholdItem.Cln_ID IsNot Nothing AndAlso thresholdItem.Cln_ID <> Guid.Empty Then
            ' Total EBT cards shipped to Clinic in the past 12 months but not checked in.
            For Each shipment As cEBTStockStateShipment In _LAClinicEBTDatasetEntity.cEBTStockStateShipmentList
                ' Adds up received detail lines on shipments to this exact clinic that were
                ' shipped on or after ReqdDate.
                If shipment.LA_ID = thresholdItem.LA_ID AndAlso shipment.Cln_ID.HasValue AndAlso thresholdItem.Cln_ID.Value = shipment.Cln_ID.Value Then
                    For Each shipmentdetail As cEBTStockStateShipmentDetail In shipment.cEBTStockStateShipmentDetailList
                        If shipmentdetail.ReceivedIn AndAlso shipment.ShippedDt >= ReqdDate Then
                            recdQty += shipmentdetail.Quantity
                        End If
                    Next
                End If
            Next

            'Current Inventory =  Select a series (range) of card numbers, 
            'subtract the void/replaced/destroyed/lost cards and add “received” cards, 
            ' these are cards that clinics have given to clients and need to be re-issued.
            For Each cardFilterItem As cEBTCardReadOnly In _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList
                ' Each card of this clinic counts once, under RADD or RECV. Trim and ToUpper make
                ' the code match regardless of case or padding, and any other code is ignored.
                If cardFilterItem.LA_ID IsNot Nothing AndAlso cardFilterItem.LA_ID = thresholdItem.LA_ID AndAlso cardFilterItem.Cln_ID IsNot Nothing AndAlso cardFilterItem.Cln_ID = thresholdItem.Cln_ID Then
                    If Not String.IsNullOrEmpty(cardFilterItem.EBTTransactionTypeCd) Then
                        Select Case cardFilterItem.EBTTransactionTypeCd.Trim.ToUpper
                            Case "RADD"  'Retired/Added.
                                addRemoveQty += 1
                            Case "RECV"  'Received.
                                cardInvQty += 1
                        End Select
                    End If
                End If
            Next
            ' Both the agency name and the clinic name are looked up from the clinic ID, giving
            ' text like "agency / clinic".
            thresholdItem.LAClinicName = _laService.GetLAIDLAName(thresholdItem.Cln_ID.Value) & " / " & _laService.GetClinicIDClinicName(thresholdItem.Cln_ID.Value)
            thresholdItem.FFClinicID = _laService.GetClinic(thresholdItem.Cln_ID.Value).FFClinicID
        Else
            ' Total EBT cards shipped to LA in the past 12 months but not checked in.
            For Each shipment As cEBTStockStateShipment In _LAClinicEBTDatasetEntity.cEBTStockStateShipmentList
                ' Only shipments with no clinic, or an empty clinic, are counted for the agency
                ' row.
                If shipment.LA_ID = thresholdItem.LA_ID And (shipment.Cln_ID Is Nothing OrElse shipment.Cln_ID = Guid.Empty) Then
                    For Each shipmentdetail As cEBTStockStateShipmentDetail In shipment.cEBTStockStateShipmentDetailList
                        If shipmentdetail.ReceivedIn AndAlso shipment.ShippedDt >= ReqdDate Then
                            recdQty += shipmentdetail.Quantity
                        End If
                    Next
                End If
            Next

            'Current Inventory = Select a series (range) of card numbers, 
            'subtract the void/replaced/destroyed/lost cards and add “received” cards, 
            'these are cards that clinics have given to clients and need to be re-issued.
            For Each cardFilterItem As cEBTCardReadOnly In _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList
                If cardFilterItem.LA_ID IsNot Nothing AndAlso cardFilterItem.LA_ID = thresholdItem.LA_ID Then
                    If Not String.IsNullOrEmpty(cardFilterItem.EBTTransactionTypeCd) Then
                        'Select clinic which are not in _clinicInvList and not added in the _clinicInvList.
                        If cardFilterItem.Cln_ID IsNot Nothing AndAlso cardFilterItem.Cln_ID <> Guid.Empty Then
                            Dim clinicPresent As cClinicList = Nothing
                            Dim hash As New Hashtable
                            hash.Add("ID", cardFilterItem.Cln_ID)
                            clinics.FindFirstInTheList(hash, clinicPresent)
                            ' A card sitting at a clinic counts toward the agency only when that
                            ' clinic is known and is not an inventory point, since inventory-point
                            ' clinics are counted in their own rows.
                            If clinicPresent IsNot Nothing AndAlso _clinicInvList IsNot Nothing AndAlso Not _clinicInvList.Contains(clinicPresent) Then
                                Select Case cardFilterItem.EBTTransactionTypeCd.Trim.ToUpper
                                    Case "RADD"  'Retired/Added.
                                        addRemoveQty += 1
                                    Case "RECV"  'Received.
                                        cardInvQty += 1
                                End Select
                            End If
                        Else
                            ' Cards with no clinic belong to the agency directly and are counted
                            ' without the clinic lookup.
                            Select Case cardFilterItem.EBTTransactionTypeCd.Trim.ToUpper
                                Case "RADD"  'Retired/Added.
                                    addRemoveQty += 1
                                Case "RECV"  'Received.
                                    cardInvQty += 1
                            End Select
                        End If
                    End If
                End If
            Next
            ' The agency label is its FF ID followed by its name.
            thresholdItem.LAClinicName = CStr(localAgencyItem.FFLocalAgencyID) & " " & localAgencyItem.Name
        End If

        ' Current inventory is the number of RECV cards plus the number of RADD cards; both add.
        thresholdItem.CurrentInv = cardInvQty + addRemoveQty
        thresholdItem.RecdQuantity = recdQty
        ' test for zero
        If thresholdItem.RecdQuantity <> 0 Then
            ' Months of stock is current inventory divided by the average received per month. For
            ' example, 30 cards on hand and 120 received in the year gives 30 / (120 / 12) = 3.0.
            ' When nothing was received, InvMonths keeps whatever value it already had.
            thresholdItem.InvMonths = CDec(thresholdItem.CurrentInv / (thresholdItem.RecdQuantity / 12))
        End If
        ' Template 40005 is filled with "EBT Cards" and " for 12 - 3" (agency 12, clinic 3), or "
        ' for 12" when FFClinicID is not positive. It is set on every row, whatever the figures.
        Dim msg As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(40005)
        Dim message As String = String.Empty
        If thresholdItem.FFClinicID > 0 Then
            message = thresholdItem.FFLocalAgencyID.ToString & " - " & thresholdItem.FFClinicID.ToString
        Else
            message = thresholdItem.FFLocalAgencyID.ToString
        End If
        msg.PublicErrorDc = String.Format(msg.PublicErrorDc, "EBT Cards", " for " & message)
        thresholdItem.Message = "Warning: " & msg.PublicErrorDc
    End Sub

    ''' <summary>
    ''' Runs Enterprise Library validation on one row. Each result's Message must be a numeric error
    ''' code, because Convert.ToInt32 throws otherwise, and the matching template is filled with
    ''' that result's Parameters. The messages are published even when the list is empty. The method
    ''' returns True only when no results came back.
    ''' </summary>
    Public Function Validate(ByVal currentItem As cEBTStockLocalThreshold) As Boolean

        Dim errorMgr As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)

        Dim messages As New ClientList(Of cErrorMessage)
        _strErrorMsg = New StringBuilder

        Dim results As ValidationResults = Validation.Validate(currentItem)

        For Each vr As WICValidationResult In results
            Dim msg As cErrorMessage = errorMgr.GetErrorMessage(Convert.ToInt32(vr.Message))
            msg.PublicErrorDc = String.Format(msg.PublicErrorDc, vr.Parameters)
            _strErrorMsg.AppendLine(msg.PublicErrorDc)

            messages.Add(msg)
        Next

        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))

        Return (messages.Count = 0)

    End Function

    ' Save the form
    Protected Overrides Function Save() As Boolean
        View.setFocus()
        Dim success As Boolean = True

        ' A non-empty error text from the last Validate blocks the save, and the text is shown
        ' instead.
        If _strErrorMsg Is Nothing OrElse Not _strErrorMsg.Length > 0 Then
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Saving LA/Clinic Inventory ...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)

            Try
                ' With nothing changed, no service call is made and the method still returns True.
                If _LAClinicEBTDatasetEntity.CheckIfSaveNeeded Then
                    ' Read-only card data and unchanged rows are dropped before translation, so
                    ' only edits go to the service.
                    _LAClinicEBTDatasetEntity.cEBTCardReadOnlyList.Clear()
                    _LAClinicEBTDatasetEntity.RemoveUnchanged()
                    Dim dataSet As LAClinicEBTStockDatasetEntity = _operationService.SaveLAClinicEBTStock(_translator.Translate(Of LAClinicEBTStockDatasetEntity)(_LAClinicEBTDatasetEntity))
                    ' The saved reply replaces the dataset object. Threshold rows, filtering,
                    ' figures and sort order are therefore all rebuilt below, in the same order as
                    ' in OnViewReady.
                    _LAClinicEBTDatasetEntity = _translator.Translate(Of cLAClinicEBTStockDatasetEntity)(dataSet)
                    RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Calculating LA/Clinic Inventory..."))
                    Application.DoEvents()
                    View.SetCursor(Cursors.WaitCursor)
                    GetData()
                    CalculateInventory()
                    If _LAClinicEBTDatasetEntity.cFilteredThresholdList.Count > 0 Then
                        'Sort the data
                        Dim sortedList As IEnumerable(Of cEBTStockLocalThreshold) = From item As cEBTStockLocalThreshold In _
                                                                          _LAClinicEBTDatasetEntity.cFilteredThresholdList _
                                                                         Order By item.FFLocalAgencyID, item.FFClinicID
                        Dim newList As New ClientList(Of cEBTStockLocalThreshold)
                        newList.AddRange(sortedList)
                        _LAClinicEBTDatasetEntity.cFilteredThresholdList = newList
                        newList = Nothing
                        sortedList = Nothing
                    End If
                    View.makeReadonly(True)
                    View.refreshBindData()
                    success = True
                End If

            Finally
                RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
                Application.DoEvents()
                View.SetCursor(Cursors.Default)
            End Try
        Else
            MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            success = False
        End If
        Return success
    End Function

    Protected Function CheckAndSave() As Boolean
        View.setFocus()
        Dim result As Boolean = True
        Dim isDirty As Boolean = False
        Try
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Checking to save LA/Clinic EBT Summary...", True))
            Application.DoEvents()
            View.SetCursor(Cursors.WaitCursor)
            ' Dirtiness is read before either branch, because only the deselected branch uses it.
            isDirty = Data.CheckIfSaveNeeded()
            ' While the node is still selected, the dataset is parked in WorkItem state for the
            ' next OnViewReady and the user is not prompted. Pending validation errors block this
            ' and return False.
            If _laClinicEBTSelected = True Then
                If _strErrorMsg Is Nothing OrElse Not _strErrorMsg.Length > 0 Then
                    WorkItem.State("LAClinicEBTDatasetEntity") = _LAClinicEBTDatasetEntity
                    _laClinicEBTSelected = False
                Else
                    If _strErrorMsg.Length > 0 Then
                        MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        result = False
                    End If
                End If
            Else
                ' Otherwise the parked copy is discarded, and a dirty dataset triggers prompt
                ' 9041. Yes saves and returns Save's result, No closes without saving, and Cancel
                ' keeps the view open.
                WorkItem.State.Remove("LAClinicEBTDatasetEntity")
                If isDirty = True Then
                    Dim errorMessage As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9041)

                    Dim msg As String = errorMessage.PublicErrorDc
                    Select Case MessageBox.Show(msg, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case DialogResult.Yes
                            result = Save()
                        Case DialogResult.No
                            result = True
                        Case DialogResult.Cancel
                            result = False
                    End Select
                Else
                    result = True
                End If
            End If
            ' The flag is reset on every path that does not throw.
            _laClinicEBTSelected = False
        Catch ex As Exception
            Throw
        Finally
            RaiseEvent ShowStatusMessageWithLock(Me, New EventArgs(Of String, Boolean)("Ready", False))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)
        End Try

        Return result

    End Function


    ''' <summary>
    ''' Ends the view, drops the dataset and cached lists, removes the save task and system message,
    ''' then disposes the view when it is disposable and finally this presenter.
    ''' </summary>
    Public Sub OnCloseView()
        MyBase.CloseView()
        _LAClinicEBTDatasetEntity = Nothing
        _userClinicList.Clear()
        _clinicInvList = Nothing
        RemoveSaveTask()
        RemoveSystemMessage()

        If TypeOf View Is IDisposable Then
            CType(View, IDisposable).Dispose()
        End If

        Dispose()
    End Sub

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()

        ' The base class prepares first, then the view.
        View.PrepareToClose()
    End Sub

    Private Sub CloseMyView(ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))

        ' e.Data tells the publisher whether closing may go on, and the view is torn down here
        ' only when it may.
        e.Data = CheckAndSave()

        If e.Data = True Then
            OnCloseView()
        End If

    End Sub
    Private Sub CloseMyView(ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean), ByVal closingApplication As Boolean)

        e.Data = CheckAndSave()

        ' When the application itself is closing, only the answer is returned and OnCloseView is
        ' not called.
        If e.Data AndAlso Not closingApplication Then
            OnCloseView()
        End If

    End Sub


    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        ' Handles a request aimed at this view.
        CloseMyView(e)
    End Sub

    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        ' The True argument marks this as the application-wide close path.
        CloseMyView(e, True)
    End Sub

End Class
