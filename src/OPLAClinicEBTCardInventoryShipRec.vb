' Provides the hosted screen for receiving and verifying EBT card shipments, acting as the view
' for a LAClinicEBTShipmentPresenter that owns the data, validation and security lookups. bindData
' and refreshBindData attach the presenter's data, then filterData rebuilds the filtered shipment
' list from the three radio buttons: shipped not received, received not verified, and received and
' verified. Editing a shipment stamps its received date, and each change to a shipment or detail
' row revalidates it. toggleNavigation locks the navigator and the filters while the shipment is
' invalid. Verifying stamps the verifier, clears matching threshold order values and moves the
' shipment to the verified filter.
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.CodeController.Interface

<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Partial Public Class OPLAClinicEBTCardInventoryShipRec
    Inherits BaseClass_Navigator_Form
    Implements ILAClinicEBTShipment

    ''' <summary>
    ''' Set to True when an edit begins and reset when refreshBindData reloads the data.
    ''' </summary>
    Dim _currentItemChanged As Boolean = False
#Region "Private Member Variables"
    Private _presenter As LAClinicEBTShipmentPresenter
    Private _CurrentShippedItem As cEBTStockStateShipment
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Kept False while bindData attaches sources, so EditingControlShowing skips validation until
    ''' binding has finished.
    ''' </summary>
    Private _dataBind As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Gives the grid references to the add and remove buttons that sit beside it.
        grdReceivingDetails.AddRowButton = btnAddRow
        grdReceivingDetails.RemoveRowButton = btnRemoveRow
        ' A form with TopLevel off can be placed inside another container, which a smart part
        ' hosted in a workspace needs.
        Me.TopLevel = False
    End Sub

#End Region
#Region "Properties"
    ''' <summary>
    ''' Set the Presenter for the Shipment
    ''' </summary>
    ''' <remarks></remarks>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As LAClinicEBTShipmentPresenter
        Set(ByVal value As LAClinicEBTShipmentPresenter)
            ' The CreateNew attribute has ObjectBuilder inject a fresh presenter here. Setting
            ' View lets the presenter call back into this form through ILAClinicEBTShipment.
            _presenter = value
            _presenter.View = Me
        End Set
    End Property
#End Region
#Region "Overrides"
    ''' <summary>
    ''' Load the select list and update Grid
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Support data and OnViewReady run before the grid is styled and the base load runs, so
        ' the lists that bindData attaches already exist.
        _presenter.GetSupportData()
        _presenter.OnViewReady()
        grdReceivingDetails.SetGridStyle()

        ' The view icon column is changed only when card inventory is kept in WIC. In that case it
        ' is hidden for online delivery. Otherwise the column keeps its designer setting.
        If _presenter.CardInventoryIsInWIC.ToUpper = "YES" Then
            colViewIcon.Visible = _presenter.EBTDeliveryMethod <> "Online"
        End If

        MyBase.OnLoad(e)
        ' The form opens read-only, and only OnEditItemClick lifts this through the base edit
        ' flow.
        MakeReadOnly(True)

        baseNavigatorUserControl.cboNavigator.Size = New Size(200, 25)

        baseNavigatorUserControl.lblNavigatorLeft.Size = New Size(250, 22)

        ' Shipments can only be edited and verified here. Adding and deleting them through the
        ' navigator is turned off.
        baseNavigatorUserControl.NavigatorAddIsUsed = False
        baseNavigatorUserControl.NavigatorDeleteIsUsed = False
        baseNavigatorUserControl.NavigatorEditIsEnabled = True
    End Sub
    ''' <summary>
    ''' Holds the unit's CanEdit right for the current shipment. Unlike _canEdit, it does not depend
    ''' on the selected filter, and EnableButtonVerify combines it with the filter state.
    ''' </summary>
    Private _enableVerify As Boolean = False
    ''' <summary>
    ''' Set Security for the UI
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetSecurity()
        ' Indexes the filtered list by the binding position, so bsShipments must be positioned
        ' over cFilteredShipmentList. When no shipment is selected, both flags keep their previous
        ' values.
        If Me.ViewName IsNot Nothing AndAlso _presenter.Data.cFilteredShipmentList.Count > 0 AndAlso bsShipments.Position >= 0 Then
            Dim currentShipment As cEBTStockStateShipment = _presenter.Data.cFilteredShipmentList(bsShipments.Position)
            Dim unitAccess As IUnitAccess = _presenter.Setsecurity(currentShipment.LA_ID, currentShipment.Cln_ID)
            If Not unitAccess Is Nothing Then
                ' Editing needs the unit right and the shipped-not-received filter, because only
                ' unreceived shipments get a received date.
                _canEdit = (unitAccess.CanEdit AndAlso rdoShippedNotReceived.Checked)
                _enableVerify = (unitAccess.CanEdit)
            Else
                _canEdit = False
                _enableVerify = False
            End If
        End If

        MyBase.SetSecurity()
        btnVerify.Enabled = EnableButtonVerify()
    End Sub
    Protected Overrides Sub OnEditItemClick()
        ' Focus moves to the hidden text box first, so any pending cell edit is committed before
        ' the edit starts.
        setFocus()
        MyBase.OnEditItemClick()
        If Not Me.CurrentShippedItem Is Nothing Then
            ' Starting an edit counts as receiving the shipment, so the received date is stamped
            ' with the current time.
            Me.CurrentShippedItem.ReceivedDt = DateTime.Now
            bsShipments.ResetBindings(False)
            ' Navigation and filters stay locked until the shipment validates, which keeps the
            ' user from leaving half-received data.
            toggleNavigation(_presenter.Validate(Me.CurrentShippedItem, rdoShippedNotReceived.Checked))
        End If
        dtmReceivedDate.Focus()
        _currentItemChanged = True
    End Sub
#End Region
#Region "Support Functions"
    Public ReadOnly Property CurrentShippedItem() As cEBTStockStateShipment
        Get
            Return CType(bsShipments.Current, cEBTStockStateShipment)
        End Get
    End Property

    ''' <summary>
    ''' Event raising is switched off and the binding sources are detached, so no ListChanged
    ''' handler fires against the presenter while the form closes.
    ''' </summary>
    Public Sub PrepareToClose() Implements ILAClinicEBTShipment.PrepareToClose
        If Not (bsNotReceivedReason Is Nothing) Then
            bsNotReceivedReason.RaiseListChangedEvents = False
            bsNotReceivedReason = Nothing
        End If
        If Not (bsShipmentDetail Is Nothing) Then
            bsShipmentDetail.RaiseListChangedEvents = False
            bsShipmentDetail = Nothing
        End If
        If Not (bsShipments Is Nothing) Then
            bsShipments.RaiseListChangedEvents = False
            bsShipments = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Bind the data to the DataGrid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub bindData() Implements ILAClinicEBTShipment.bindData
        _dataBind = False
        bsShipments.DataSource = _presenter.Data
        ' Detail rows follow the current shipment through this data member.
        bsShipmentDetail.DataMember = "cEBTStockStateShipmentDetailList"
        bsNotReceivedReason.DataSource = _presenter.NotReceivedReason
        Me.NavigatorControl.DisplayMember = "ShippedDate"
        Me.NavigatorControl.ValueMember = "ID"
        Me.NavigatorControl.BindingSource = bsShipments

        ' Selecting this in code does not raise its Click handler, so filterData is called
        ' explicitly after it.
        rdoShippedNotReceived.Checked = True
        filterData()
        _dataBind = True
    End Sub
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements ILAClinicEBTShipment.makeReadOnly
        dtmReceivedDate.ReadOnly = value
        btnAddRow.Enabled = Not value
        btnRemoveRow.Enabled = Not value
        grdReceivingDetails.ReadOnly = value
        ' The received date label shows as required only while the form is editable.
        Me.extBase.SetRequired(Me.lblReceivedDate, Not value)
    End Sub
    Public Sub refreshBindData() Implements ILAClinicEBTShipment.refreshBindData
        ' Rebinding to the presenter's current data clears the changed flag, then the active
        ' filter is reapplied.
        bsShipments.DataSource = _presenter.Data
        _currentItemChanged = False
        filterData()
    End Sub
    Public Sub setFocus() Implements ILAClinicEBTShipment.setFocus
        Me.txtFocus.Focus()
    End Sub
    Public Sub SetCursor(ByVal theCursor As Cursor) Implements ILAClinicEBTShipment.SetCursor
        Me.Cursor = theCursor
    End Sub

#End Region
#Region "Ui Events"
    Private Sub rdoShippedNotReceived_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoShippedNotReceived.Click
        filterData()
        SetSecurity()
    End Sub
    Private Sub rdoReceivedNotVerified_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rdoReceivedNotVerified.Click
        filterData()
        SetSecurity()
    End Sub

    Private Sub rdoReceivedAndVerified_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rdoReceivedAndVerified.Click
        filterData()
    End Sub



#Region "Data Grid Events"

    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddRow.Click
        setFocus()
        ' A row being edited is revalidated before a new row can be added. An invalid row blocks
        ' the add.
        If Not CType(bsShipments.Current, cEBTStockStateShipment) Is Nothing AndAlso grdReceivingDetails.RowEditing > -1 Then
            _presenter.Validate(CType(bsShipments.Current, cEBTStockStateShipment), rdoShippedNotReceived.Checked)
            grdReceivingDetails.RowValid = _presenter.isValid
        End If

        If grdReceivingDetails.RowValid Then
            ' AddNew raises bsShipmentDetail_AddingNew, which asks the presenter for a detail tied
            ' to the current shipment's ID.
            bsShipmentDetail.AddNew()
            grdReceivingDetails.CurrentCell = _
                grdReceivingDetails.Item(1, grdReceivingDetails.CurrentCell.RowIndex)
            grdReceivingDetails.BeginEdit(True)
            ' The end card number is not typed in here; new rows begin at the begin card number
            ' cell.
            colEndCardNumber.ReadOnly = True
        End If
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveRow.Click
        If _presenter.GetDeleteConfirmation() Then
            Dim CurrentItem As cEBTStockStateShipmentDetail = CType(bsShipmentDetail.Current, cEBTStockStateShipmentDetail)
            ' Only rows that have not been saved yet can be removed. For saved rows, confirming
            ' the dialog has no effect.
            If Not CurrentItem Is Nothing AndAlso CurrentItem.isNew() Then
                ' The card transactions made for the row are removed before the row leaves the
                ' list.
                _presenter.RemoveEBTCardTransactions(CType(bsShipmentDetail.Current, cEBTStockStateShipmentDetail))
                CurrentShippedItem.cEBTStockStateShipmentDetailList.Remove(CType(bsShipmentDetail.Current, cEBTStockStateShipmentDetail))
                bsShipmentDetail.CurrencyManager.Refresh()
                ' Removing a bad row can make the shipment valid again, so navigation is
                ' recalculated and the grid is told the row state is fine.
                NavigatorControl.EnableNavigation = _presenter.Validate(CurrentShippedItem, rdoShippedNotReceived.Checked)
                grdReceivingDetails.RowValid = True
            End If
        End If
    End Sub

    Private Sub btnVerify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVerify.Click
        If Not CurrentShippedItem Is Nothing Then
            ' The verifier is stamped before validation, so the validation rules can see it.
            CurrentShippedItem.VerifyStfpID = _presenter.stfpID
            CurrentShippedItem.VerifiedBy = _presenter.UserName
            ' If validation fails, the verifier stamps are rolled back, so the shipment stays in
            ' the received-not-verified list.
            If Not _presenter.Validate(CurrentShippedItem, rdoShippedNotReceived.Checked) AndAlso Not CurrentShippedItem Is Nothing Then
                CurrentShippedItem.VerifyStfpID = Guid.Empty
                CurrentShippedItem.VerifiedBy = Nothing
                bsShipments.CurrencyManager.Refresh()
                Exit Sub
            End If
            Dim myParamTable As New Hashtable
            myParamTable.Add("LA_ID", CurrentShippedItem.LA_ID)

            ' Both branches add the shipment's clinic ID under "cln_ID", with Guid.Empty standing
            ' for shipments that have no clinic.
            If CurrentShippedItem.Cln_ID <> Guid.Empty Then
                myParamTable.Add("cln_ID", CurrentShippedItem.Cln_ID)
            Else
                myParamTable.Add("cln_ID", Guid.Empty)
            End If

            Dim threshold As New ClientList(Of cEBTStockLocalThreshold)
            ' Every local threshold matching this LA and clinic has its pending order date and
            ' quantity cleared once the shipment is verified.
            _presenter.Data.cEBTStockLocalThresholdList.FindIntheList(myParamTable, threshold)
            For Each Thres As cEBTStockLocalThreshold In threshold
                Thres.OrderDate = Nothing
                Thres.OrderQty = Nothing
            Next
            ' Setting Checked in code does not fire the Click handler, so the list is refiltered
            ' directly and the verified shipment shows in its new group.
            rdoReceivedAndVerified.Checked = True
            filterData()
        End If
    End Sub
#End Region

#End Region
#Region "Supporting Events and Methods"
    Private Sub toggleNavigation(ByVal value As Boolean)
        ' Locks or frees the navigator and the three filters together. Switching filters calls
        ' filterData, which clears and rebuilds the list, so it must not run while the shipment is
        ' invalid.
        NavigatorControl.EnableNavigation = value
        rdoShippedNotReceived.Enabled = value
        rdoReceivedNotVerified.Enabled = value
        rdoReceivedAndVerified.Enabled = value
    End Sub
    Private Sub grdReceivingDetails_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdReceivingDetails.CellContentClick
        ' Only clicks in the first column of a data row take effect, and only new rows ask the
        ' presenter for a card number.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then

            SetCursor(Cursors.WaitCursor)
            Dim CurrentCard As cEBTStockStateShipmentDetail = CType(bsShipmentDetail.Current, cEBTStockStateShipmentDetail)
            If CurrentCard.isNew Then
                _presenter.GetEBTCard()
                Dim NewID As String = _presenter.EBTCard
                ' When a card number comes back, the cursor moves to column 2. Otherwise it stays
                ' in column 1 so the number can be typed in by hand.
                If Not String.IsNullOrEmpty(NewID) Then
                    CurrentCard.BeginCardNumber = NewID
                End If

                bsShipmentDetail.ResetBindings(False)
                If Not String.IsNullOrEmpty(NewID) Then
                    grdReceivingDetails.CurrentCell = grdReceivingDetails.Item(2, grdReceivingDetails.CurrentRow.Index)
                    grdReceivingDetails.BeginEdit(True)
                Else
                    grdReceivingDetails.CurrentCell = grdReceivingDetails.Item(1, grdReceivingDetails.CurrentRow.Index)
                    grdReceivingDetails.BeginEdit(True)
                End If
            End If

            SetCursor(Cursors.Default)
        End If
    End Sub
    Private Sub grdReceivingDetails_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdReceivingDetails.EditingControlShowing
        ' Each time an editor opens after binding, the current shipment is revalidated, so the
        ' grid knows whether the row may be left.
        If _dataBind Then
            _presenter.Validate(CurrentShippedItem, rdoShippedNotReceived.Checked)
            grdReceivingDetails.RowValid = _presenter.isValid
        End If

        ' Each column gets its own input type: numeric for the begin card number, whole numbers
        ' for the quantity, and any text for the explanation.
        If TypeOf grdReceivingDetails.EditingControl Is TextBox Then
            If grdReceivingDetails.CurrentCell.OwningColumn.Name = colBeginCardNumber.Name Then
                extBase.SetValueType(CType(grdReceivingDetails.EditingControl, TextBox), AcceptedType.Numeric)
            End If
        End If

        If TypeOf grdReceivingDetails.EditingControl Is TextBox Then
            If grdReceivingDetails.CurrentCell.OwningColumn.Name = colQuantity.Name Then
                extBase.SetValueType(CType(grdReceivingDetails.EditingControl, TextBox), AcceptedType.WholeNumber)
            End If
        End If

        'This sets the Explanation column to AlphaNumeric
        If TypeOf grdReceivingDetails.EditingControl Is TextBox Then
            If grdReceivingDetails.CurrentCell.OwningColumn.Name = colExplanation.Name Then
                extBase.SetValueType(CType(grdReceivingDetails.EditingControl, TextBox), AcceptedType.All)
            End If
        End If
    End Sub
    Private Sub bsShipments_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsShipments.ListChanged
        ' _enableValidate is the form's switch for validation. A shipment change stamps the
        ' updater and then relocks or frees navigation.
        If Not _presenter Is Nothing AndAlso _enableValidate Then
            If e.ListChangedType = ComponentModel.ListChangedType.ItemChanged Then
                setUpdatedBy()
                toggleNavigation(_presenter.Validate(CurrentShippedItem, rdoShippedNotReceived.Checked))
            End If
        End If
    End Sub
    Private Sub bsShipmentDetail_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsShipmentDetail.AddingNew
        Dim currentShipment As cEBTStockStateShipment = CType(bsShipments.Current, cEBTStockStateShipment)
        ' When there is no current shipment, NewObject is left unset.
        If Not currentShipment Is Nothing AndAlso bsShipments.Count > 0 Then
            e.NewObject = _presenter.createShipmentDetail(currentShipment.ID)
        End If
    End Sub

    Private Sub bsShipmentDetail_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsShipmentDetail.ListChanged
        If Not _presenter Is Nothing AndAlso _enableValidate Then
            If e.ListChangedType = ComponentModel.ListChangedType.ItemChanged Then
                ' Validate returns the whole shipment's state for navigation, and isValid tells
                ' the grid whether the row is valid.
                Dim shipmentValid As Boolean = _presenter.Validate(CurrentShippedItem, rdoShippedNotReceived.Checked)
                grdReceivingDetails.RowValid = _presenter.isValid
                toggleNavigation(shipmentValid)
            End If
        End If
    End Sub

    Private Sub bsShipments_PositionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsShipments.PositionChanged
        ' Each move to another shipment looks up that shipment's unit rights again.
        SetSecurity()
    End Sub

    Private Function EnableButtonVerify() As Boolean
        Dim canVerify As Boolean = False
        If bsShipments.Position >= 0 AndAlso Not bsShipments.Current Is Nothing Then
            Dim currentShipment As cEBTStockStateShipment = CType(bsShipments.Current, cEBTStockStateShipment)

            ' Verification is only offered in the received-not-verified group; the first clause is
            ' true only when that filter is selected.
            canVerify = (Not rdoReceivedAndVerified.Checked AndAlso Not rdoShippedNotReceived.Checked) OrElse (rdoReceivedNotVerified.Checked)

            If canVerify Then
                ' A shipment whose receipt has no recorded updater, or was recorded by the current
                ' staff member, cannot be verified by them. Receiving and verifying must be done
                ' by different people.
                If Not currentShipment.UpdateStfpID.HasValue OrElse (currentShipment.UpdateStfpID.HasValue AndAlso currentShipment.UpdateStfpID.Value.Equals(_presenter.stfpID)) Then
                    canVerify = False
                End If
            End If
        End If

        Return canVerify AndAlso _enableVerify
    End Function

    Private Sub ToggleBtnVerifyAndEdit()
        ' Edit stays enabled only in the shipped-not-received group.
        baseNavigatorUserControl.NavigatorEditIsEnabled = rdoShippedNotReceived.Checked
        btnVerify.Enabled = EnableButtonVerify()
    End Sub


    Private Sub filterData()
        If _presenter.Data.cEBTStockStateShipmentList.Count > 0 Then
            ' When the filtered list already holds shipments, the presenter updates its card list
            ' before the list is cleared and rebuilt from ShipmentList.
            If _presenter.Data.cFilteredShipmentList.Count > 0 Then
                _presenter.UpdateEBTCardList()
                _presenter.Data.cFilteredShipmentList.Clear()
            End If
            If rdoShippedNotReceived.Checked Then
                For Each CurrentItem As cEBTStockStateShipment In _presenter.ShipmentList
                    ' A shipment with no received date, or one equal to MinValue, counts as not
                    ' received. Its verifier must also be empty.
                    If Not CurrentItem.ReceivedDt.HasValue OrElse CurrentItem.ReceivedDt.Value = DateTime.MinValue Then
                        If CurrentItem.VerifyStfpID.GetValueOrDefault() = Guid.Empty Then
                            _presenter.Data.cFilteredShipmentList.Add(CurrentItem)
                        End If
                    End If
                Next
            ElseIf rdoReceivedAndVerified.Checked Then
                For Each CurrentItem As cEBTStockStateShipment In _presenter.ShipmentList
                    ' Received and verified shipments need a received date, a verifier and an
                    ' updater.
                    If (CurrentItem.ReceivedDt.HasValue AndAlso CurrentItem.ReceivedDt.Value <> DateTime.MinValue) AndAlso (CurrentItem.VerifyStfpID.HasValue AndAlso CurrentItem.VerifyStfpID.Value <> Guid.Empty) Then
                        If CurrentItem.UpdateStfpID.GetValueOrDefault() <> Guid.Empty Then _presenter.Data.cFilteredShipmentList.Add(CurrentItem)
                    End If
                Next
            ElseIf rdoReceivedNotVerified.Checked Then
                For Each CurrentItem As cEBTStockStateShipment In _presenter.ShipmentList
                    If (CurrentItem.ReceivedDt.HasValue AndAlso CurrentItem.ReceivedDt.Value <> DateTimeOffset.MinValue) Then
                        ' Received-not-verified shipments need an updater and no verifier.
                        If CurrentItem.UpdateStfpID.GetValueOrDefault() <> Guid.Empty AndAlso (Not CurrentItem.VerifyStfpID.HasValue OrElse _
                            CurrentItem.VerifyStfpID.Value = Guid.Empty) Then
                            _presenter.Data.cFilteredShipmentList.Add(CurrentItem)
                        End If
                    End If
                Next
            End If
            bsShipments.ResetBindings(False)
            ' Moving to the first filtered shipment raises PositionChanged, which runs SetSecurity
            ' for it.
            bsShipments.Position = 0
        End If
        ' A refilter always ends an edit in progress, making the form read-only and refreshing the
        ' Edit and Verify buttons.
        MakeReadOnly(True)

        ToggleBtnVerifyAndEdit()
    End Sub

    Private Sub setUpdatedBy()
        ' The updater is stamped only when it is not already the current staff member and a
        ' received date exists. So merely opening a shipment does not claim it.
        If Not CurrentShippedItem.UpdateStfpID.Equals(_presenter.stfpID) Then
            If CurrentShippedItem.ReceivedDt.HasValue AndAlso CurrentShippedItem.ReceivedDt.Value > DateTimeOffset.MinValue Then
                CurrentShippedItem.UpdateStfpID = _presenter.stfpID
                CurrentShippedItem.UpdatedBy = _presenter.UserName
            End If
        End If
        bsShipments.ResetBindings(False)
    End Sub
#End Region

End Class
