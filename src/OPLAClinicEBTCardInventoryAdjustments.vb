' Provides a grid, hosted as a non-top-level smart part, where the user picks a local agency or
' clinic and records card inventory adjustments for it. The injected presenter owns the data and
' rules. The view calls it for the clinic list, reason codes, security, new items, card lookup and
' validation, and the presenter is handed the view back when it is set. bindData fills the combo
' and the grid, then runs the same selection path as a user choice: SetAccess applies rights and
' FilterData reloads the rows. Saved rows are made read-only, and only new rows can be removed,
' after the presenter confirms.
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicEBTInventory.Interface
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.LAClinicCountiesController.Interface
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.ObjectBuilder
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports System.Collections

<SmartPart()> _
Partial Public Class OPLAClinicEBTCardInventoryAdjustments
    Inherits BaseClass_Form
    Implements ILAClinicEBTAdjustments


#Region "Private Data Members"

    ''' <summary>
    ''' Set once through the Presenter property. OnLoad and most handlers use it without a check, so
    ''' it must be injected before the form loads.
    ''' </summary>
    Private _presenter As LAClinicEBTAdjustmentsPresenter
    ''' <summary>
    ''' Stays False while bindData assigns data sources, so EditingControlShowing skips validation
    ''' until binding has finished.
    ''' </summary>
    Private _dataBind As Boolean = False

#End Region ' Private Data Members

#Region "Public Functions/Methods"

    Public Sub New()
        InitializeComponent()

        grdInventoryAdjustment.AddRowButton = btnAddRow

        ' Cleared so the form can be placed inside another control instead of being shown as its
        ' own window.
        TopLevel = False
    End Sub

    ''' <summary>
    ''' The object builder creates a new presenter for this view and assigns it here. The setter
    ''' then points the presenter's View back at this form, so each can call the other.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As LAClinicEBTAdjustmentsPresenter
        Set(ByVal value As LAClinicEBTAdjustmentsPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

#End Region 'Public Functions/Methods

#Region "Public Events"

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Runs before the presenter's properties are read below and before the base OnLoad raises
        ' Load.
        _presenter.OnViewReady()
        grdInventoryAdjustment.SetGridStyle()

        ' The selection column is changed only when the inventory setting is YES, compared
        ' case-insensitively. It is hidden when the delivery method is exactly "Online" and shown
        ' otherwise. In every other case it keeps its designer setting.
        If _presenter.CardInventoryIsInWIC.ToUpper() = "YES" Then
            colViewSelection.Visible = (_presenter.EBTDeliveryMethod <> "Online")
        End If

        MyBase.OnLoad(e)

    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        ' Rights are applied again once the form is shown, in addition to the call made through
        ' OnLAClinicSelected during bindData.
        MyBase.OnShown(e)
        SetAccess()
    End Sub

    Private Sub SetAccess()

        ' Rights are applied to every entry with an agency. The blank entry (no LA_ID) leaves the
        ' buttons in whatever state they already had.
        If cboLocalAgency.SelectedIndex < 0 OrElse CType(cboLocalAgency.SelectedItem, cClinicList).LA_ID.Equals(Guid.Empty) Then Return

        ' Stays Nothing if no item is selected, and then the buttons are left untouched.
        Dim oAccess As Infrastructure.Interface.IUnitAccess = Nothing
        If cboLocalAgency.SelectedItem IsNot Nothing Then
            Dim oLA As cClinicList = CType(cboLocalAgency.SelectedItem, cClinicList)
            ' An inventory-point entry passes its own ID as the clinic scope. Any other entry
            ' requests rights at agency level with no clinic.
            If oLA.InventoryPointIn IsNot Nothing AndAlso oLA.InventoryPointIn.Value = True Then
                oAccess = _presenter.SetSecurity("LA/Clinic EBT Card Inventory - Adjustments", oLA.LA_ID, oLA.ID)
            Else
                oAccess = _presenter.SetSecurity("LA/Clinic EBT Card Inventory - Adjustments", oLA.LA_ID, Nothing)
            End If
        End If

        If oAccess IsNot Nothing Then
            btnAddRow.Enabled = oAccess.CanAdd
            ' Remove starts disabled whenever rights are applied. The position, selection and add
            ' handlers re-enable it when a new row is current.
            btnRemoveRow.Enabled = False
        End If

    End Sub

    Public Sub PrepareToClose() Implements ILAClinicEBTAdjustments.PrepareToClose

        ' Turning off list-change notifications before dropping the reference keeps ListChanged
        ' from reaching the grid and presenter while the view closes.
        If bsAdjustments IsNot Nothing Then
            bsAdjustments.RaiseListChangedEvents = False
            bsAdjustments = Nothing
        End If

    End Sub

    Public Sub bindData() Implements ILAClinicEBTAdjustments.bindData
        _dataBind = False
        bsAdjustments.DataSource = _presenter.Data

        cboLocalAgency.DisplayMember = "Name"
        cboLocalAgency.ValueMember = "ID"

        ''Get the LocalAgency List for the Current User
        Dim oClinicList As ClientList(Of cClinicList) = _presenter.GetLAClinicList
        ' Assigning DataSource can select the first entry on its own; the index set below replaces
        ' that choice.
        cboLocalAgency.DataSource = oClinicList
        colReason.DisplayMember = "LongDc"
        colReason.ValueMember = "AssignedCd"
        colReason.DataSource = _presenter.NotReceivedReason.cCodeList

        ' With more than one entry, the second entry is selected. The blank entry at index 0 is
        ' treated separately in SetAccess and FilterData.
        If oClinicList.Count > 1 Then
            cboLocalAgency.SelectedIndex = 1
        ElseIf oClinicList.Count = 1 Then
            cboLocalAgency.SelectedIndex = 0
        End If
        ' A selection set in code does not raise SelectionChangeCommitted, so the selection path
        ' is run explicitly here.
        OnLAClinicSelected()
        ' Runs after SetAccess, so this value is the one left in place: enabled for at least one
        ' entry, disabled for an empty list.
        btnAddRow.Enabled = (oClinicList.Count > 0)
        _dataBind = True
    End Sub

    Public Sub refreshBindData() Implements ILAClinicEBTAdjustments.refreshBindData
        ' Reassigns the whole data object, then reapplies the current agency's filter so the grid
        ' shows only that agency's rows.
        bsAdjustments.DataSource = _presenter.Data
        FilterData()
    End Sub

    Public Sub setFocus() Implements ILAClinicEBTAdjustments.setFocus

        txtFocus.Focus()

    End Sub

    Public Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor) Implements ILAClinicEBTAdjustments.SetCursor

        Cursor = theCursor

    End Sub

#End Region 'Public Events

#Region "Private Events"

    ''' <summary>
    ''' Create a new LAClinicEBTAdjustments Item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        'First, check the current row is valid or not, if not, then show error msg.'
        If CType(bsAdjustments.Current, cEBTStockLocalAdjustment) IsNot Nothing AndAlso grdInventoryAdjustment.RowEditing > -1 Then
            ' Validation covers the whole bound list, not just the current row, and its result
            ' gates the add below.
            grdInventoryAdjustment.RowValid = _presenter.Validate(CType(bsAdjustments.List, ClientList(Of cEBTStockLocalAdjustment)))
        End If

        'add new row only after current selected row is vaild'
        If grdInventoryAdjustment.RowValid = True Then
            ' AddNew raises AddingNew, which builds the item for the selected entry and also adds
            ' it to the master adjustment list.
            bsAdjustments.AddNew()

            ' After AddNew the new row is current; column 1 of that row is selected and opened for
            ' editing.
            grdInventoryAdjustment.CurrentCell = grdInventoryAdjustment(1, grdInventoryAdjustment.CurrentCell.RowIndex)
            grdInventoryAdjustment.BeginEdit(True)
            btnRemoveRow.Enabled = True
        End If
        ' Revalidates after the add so that RowValid reflects the new blank row. If the first
        ' check failed, this repeats it without adding.
        grdInventoryAdjustment.RowValid = _presenter.Validate(CType(bsAdjustments.List, ClientList(Of cEBTStockLocalAdjustment)))

    End Sub

    Private Sub cboLocalAgency_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLocalAgency.SelectionChangeCommitted
        ' Only user-committed changes reach this handler; selections made in code call
        ' OnLAClinicSelected directly.
        OnLAClinicSelected()
    End Sub

    Private Sub OnLAClinicSelected()
        SetAccess()

        FilterData()

        If (bsAdjustments IsNot Nothing) AndAlso (bsAdjustments.Current IsNot Nothing) Then
            Dim oEBTStockAdjust As LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment
            oEBTStockAdjust = bsAdjustments.Current
            btnRemoveRow.Enabled = oEBTStockAdjust.isNew
        End If
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click

        ' Nothing changes unless the confirmation returns True. After a removal, the read-only
        ' flags are reapplied to the remaining rows.
        If _presenter.GetDeleteConfirmation() Then

            removeAdjItem()

            formatInventoryAddTrans()
        End If
    End Sub

#Region "Card Number Tab"

    Private Sub grdInventoryAdjustment_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdInventoryAdjustment.CellContentClick

        ' Handles content clicks only in column 0 of a data row; header clicks have RowIndex -1.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            SetCursor(Cursors.WaitCursor)
            Dim oData As LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment = bsAdjustments.Current

            ' Card lookup is offered only for new rows; for saved rows the click only switches the
            ' cursor and back.
            If oData.isNew Then

                _presenter.GetEBTCard()

                Dim EBTCard As String = _presenter.EBTCard

                ' A null or empty lookup result leaves BeginCardNumber unchanged.
                If Not String.IsNullOrEmpty(EBTCard) Then
                    oData.BeginCardNumber = EBTCard
                End If

                ' Refreshes the grid so that an assigned card number shows before the current cell
                ' moves.
                bsAdjustments.ResetBindings(False)

                ' With a card number found, editing moves on to column 2; otherwise it stays on
                ' column 1 so the number can be typed.
                If Not String.IsNullOrEmpty(EBTCard) Then
                    grdInventoryAdjustment.CurrentCell = grdInventoryAdjustment(2, grdInventoryAdjustment.CurrentRow.Index)
                    grdInventoryAdjustment.BeginEdit(True)
                Else
                    grdInventoryAdjustment.CurrentCell = grdInventoryAdjustment(1, grdInventoryAdjustment.CurrentRow.Index)
                    grdInventoryAdjustment.BeginEdit(True)
                End If

            End If

            SetCursor(Cursors.Default)
        End If

    End Sub

    Private Sub grdInventoryAdjustment_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdInventoryAdjustment.EditingControlShowing

        ' After binding, each editor that opens triggers a revalidation of the whole list.
        If _dataBind Then
            grdInventoryAdjustment.RowValid = _presenter.Validate(CType(bsAdjustments.List, ClientList(Of cEBTStockLocalAdjustment)))
        End If

        'Begin Card Number
        If TypeOf (grdInventoryAdjustment.EditingControl) Is TextBox Then
            ' Each text editor gets its accepted input type from the column it edits. Because
            ' DataGridView reuses editing controls, the explanation column's NotSet also clears a
            ' restriction left by an earlier column.
            If grdInventoryAdjustment.CurrentCell.OwningColumn.Name = colBeginCardNumber.Name Then
                extBase.SetValueType(CType(grdInventoryAdjustment.EditingControl, TextBox), AcceptedType.ValidWICTransTypeNumberString)
            End If
        End If
        'End Card Number
        ''Begin Quantity
        If TypeOf (grdInventoryAdjustment.EditingControl) Is TextBox Then
            If grdInventoryAdjustment.CurrentCell.OwningColumn.Name = colQuantity.Name Then
                extBase.SetValueType(CType(grdInventoryAdjustment.EditingControl, TextBox), AcceptedType.NonNegativeInteger)
            End If
        End If
        'End Quantity
        ''Begin Explanation
        If TypeOf (grdInventoryAdjustment.EditingControl) Is TextBox Then
            If grdInventoryAdjustment.CurrentCell.OwningColumn.Name = colExplanation.Name Then
                extBase.SetValueType(CType(grdInventoryAdjustment.EditingControl, TextBox), AcceptedType.NotSet)
            End If
        End If
        ''End Explanation


    End Sub


    Private Sub bsAdjustments_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsAdjustments.AddingNew

        Dim oLA_ID As Guid
        Dim oClinic As cClinicList

        ' With no entry selected, e.NewObject stays Nothing and the binding source falls back to
        ' its own creation of the list's item type.
        If cboLocalAgency.SelectedItem IsNot Nothing Then
            oClinic = CType(cboLocalAgency.SelectedItem, cClinicList)
            oLA_ID = oClinic.LA_ID
            e.NewObject = _presenter.CreateAdjustments(oLA_ID, oClinic.ID)
            ' The new item also goes into the master list that FilterData searches, so it is still
            ' found after a refilter.
            _presenter.Data.cEBTStockLocalAdjustmentList.Add(CType(e.NewObject, LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment))

        End If

    End Sub

    Private Sub bsAdjustments_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsAdjustments.ListChanged

        ' Guards against list events raised before the presenter is injected, such as during
        ' InitializeComponent.
        If _presenter Is Nothing Then Return

        ' If add new row button clicked, then the current selected row will be validated before add a new blank row
        If (bsAdjustments.Count > 0) AndAlso (e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) Then

            grdInventoryAdjustment.RowValid = _presenter.Validate(CType(bsAdjustments.List, ClientList(Of cEBTStockLocalAdjustment)))

        End If
    End Sub

    Private Sub bsAdjustments_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsAdjustments.PositionChanged

        Dim oEBTStockAdjust As LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment
        ' Position is -1 when the list is empty.
        If bsAdjustments.Position < 0 Then Return
        oEBTStockAdjust = bsAdjustments.Current

        If oEBTStockAdjust Is Nothing Then Return

        ' Enabled only for a new item, and only when no row is in edit or the row in edit is this
        ' one. Example: while row 2 is in edit, moving to new row 3 leaves Remove disabled.
        btnRemoveRow.Enabled = (oEBTStockAdjust.isNew AndAlso (grdInventoryAdjustment.RowEditing = -1 OrElse grdInventoryAdjustment.RowEditing = bsAdjustments.Position))

    End Sub

#End Region

#End Region

#Region "Private Functions"

    Private Sub FilterData()

        Dim filteredClientList As ClientList(Of cEBTStockLocalAdjustment) = Nothing
        ' The agency label is marked required on every call.
        extBase.SetRequired(lblLocalAgency, True)
        If (cboLocalAgency.SelectedItem IsNot Nothing) Then
            Dim SelLA As cClinicList = CType(cboLocalAgency.SelectedItem, cClinicList)
            Dim SelectedIndex As Integer = cboLocalAgency.SelectedIndex


            ' An entry after index 0 is always filtered by its agency. Index 0 is filtered too
            ' unless its LA_ID is empty, in which case the filtered list is cleared.
            If SelectedIndex > 0 Then

                Dim h As New Hashtable
                h.Add("LA_ID", SelLA.LA_ID)
                ' An inventory-point entry matches its own ID as the clinic. Any other entry
                ' matches adjustments whose Cln_ID is Guid.Empty.
                If SelLA.InventoryPointIn IsNot Nothing AndAlso SelLA.InventoryPointIn.Value = True Then
                    h.Add("Cln_ID", SelLA.ID)
                Else
                    h.Add("Cln_ID", Guid.Empty)
                End If

                filteredClientList = _presenter.Data.cEBTStockLocalAdjustmentList.FindIntheList(h)

                ' The matches go to the presenter's GetRecentAdjustmentList, and ResetBindings
                ' then makes the grid re-read its source.
                _presenter.GetRecentAdjustmentList(filteredClientList)
                bsAdjustments.ResetBindings(False)
            ElseIf SelectedIndex <= 0 Then
                If Not SelLA.LA_ID.Equals(Guid.Empty) Then

                    Dim h As New Hashtable
                    h.Add("LA_ID", SelLA.LA_ID)
                    If SelLA.InventoryPointIn IsNot Nothing AndAlso SelLA.InventoryPointIn.Value = True Then
                        h.Add("Cln_ID", SelLA.ID)
                    Else
                        h.Add("Cln_ID", Guid.Empty)
                    End If

                    filteredClientList = _presenter.Data.cEBTStockLocalAdjustmentList.FindIntheList(h)

                    _presenter.GetRecentAdjustmentList(filteredClientList)
                    bsAdjustments.ResetBindings(False)

                Else
                    ' Clears and refreshes only when there is something to remove, which avoids a
                    ' needless grid refresh.
                    If _presenter.Data.cFilteredAdjustmentList.Count > 0 Then
                        _presenter.Data.cFilteredAdjustmentList.Clear()
                        bsAdjustments.ResetBindings(False)

                    End If
                End If

            End If

            ' Any selected entry, the blank one included, is validated and then gets its row
            ' formatting reapplied.
            _presenter.Validate(SelLA)

            formatInventoryAddTrans()
        Else
            ' With nothing selected, the grid is emptied.
            _presenter.Data.cFilteredAdjustmentList.Clear()
            bsAdjustments.ResetBindings(False)
        End If

    End Sub

    Private Sub removeAdjItem()
        Dim oSelAdjItem As LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment
        oSelAdjItem = bsAdjustments.Current
        ' Only a current item flagged new is removed, from the card transactions, the filtered
        ' list and the master list; saved items are left alone.
        If oSelAdjItem IsNot Nothing AndAlso oSelAdjItem.isNew = True Then
            _presenter.RemoveEBTCardTransactions(oSelAdjItem)
            _presenter.Data.cFilteredAdjustmentList.Remove(oSelAdjItem)

            _presenter.Data.cEBTStockLocalAdjustmentList.Remove(oSelAdjItem)
            bsAdjustments.ResetBindings(False)
            grdInventoryAdjustment.RowValid = _presenter.Validate(CType(bsAdjustments.List, ClientList(Of cEBTStockLocalAdjustment)))


        End If
        ' Each pass overwrites the flag, so Remove ends up following the last item in the filtered
        ' list. An empty list disables it.
        If _presenter.Data.cFilteredAdjustmentList.Count > 0 Then
            For Each oAdj As LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment In _presenter.Data.cFilteredAdjustmentList
                btnRemoveRow.Enabled = oAdj.isNew
            Next
        Else
            btnRemoveRow.Enabled = False

        End If
    End Sub

    Private Sub formatInventoryAddTrans()

        ''only new rows stay editable'
        If grdInventoryAdjustment.RowCount > 0 Then
            For Each currDataGridViewRow As DataGridViewRow In grdInventoryAdjustment.Rows
                Dim adjustItem As LAClinicEBTInventory.Interface.BusinessEntities.cEBTStockLocalAdjustment

                ' Grid rows map to the filtered list by index, so the row order must match that
                ' list's order.
                adjustItem = _presenter.Data.cFilteredAdjustmentList(currDataGridViewRow.Index)

                currDataGridViewRow.ReadOnly = Not adjustItem.isNew

            Next
            ' The end card number column is read-only for every row, new ones included.
            colEndCardNumber.ReadOnly = True

        End If
    End Sub

#End Region

End Class
