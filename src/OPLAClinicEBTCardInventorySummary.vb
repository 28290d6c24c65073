' Shows local EBT stock threshold records from the presenter in a navigator and lets the user edit
' the replenishment threshold and the current order quantity and date; all fields start read-only.
' The presenter is injected through the write-only Presenter property, which links it back to this
' view, and OnLoad asks it to get ready before the base form loads. The binding source bsSummary
' is the shared state: its current record drives the security check on each position change,
' validation on list changes, and the required markers on the order fields. Order quantity and
' order date are kept paired, so clearing one field on a valid record clears the other on the
' entity.
Imports System.ComponentModel
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.LAClinicEBTInventory.Interface

<SmartPart()> _
Public Class OPLAClinicEBTCardInventorySummary
    Inherits BaseClass_Navigator_Form
    Implements ILAClinicEBTSummary


#Region " Private Variables "
    Private _presenter As LAClinicEBTSummaryPresenter

#End Region

#Region " Sub New "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False

    End Sub

#End Region

#Region " Properties "

    <CreateNew()> _
    Public WriteOnly Property Presenter() As LAClinicEBTSummaryPresenter
        Set(ByVal value As LAClinicEBTSummaryPresenter)

            _presenter = value
            ' OnLoad calls the presenter without a null check, so this setter must run before the
            ' form loads.
            _presenter.View = Me

        End Set
    End Property

#End Region

#Region " Overrides "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        _presenter.OnViewReady()

        MyBase.OnLoad(e)
        ' Locks every field and clears the required markers; add and delete are then switched off,
        ' so users can only edit existing rows.
        Me.MakeReadOnly(True)

        Me.baseNavigatorUserControl.cboNavigator.Size = New Size(400, 25)
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = New Size(100, 22)
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False

    End Sub

    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()

        Me.txtReplenishmentThreshold.Focus()

        Dim theThresholdEntity As cEBTStockLocalThreshold = DirectCast(Me.bsSummary.Current, cEBTStockLocalThreshold)

        If Not theThresholdEntity Is Nothing Then

            ' The markers cross over: a set order date makes the quantity label required, and a
            ' quantity above zero makes the date label required. For example, OrderQty 5 with no
            ' OrderDate marks only the date label.
            Me.extBase.SetRequired(Me.lblCurrentlyOnOrder, theThresholdEntity.OrderDate.HasValue AndAlso theThresholdEntity.OrderDate.Value > DateTimeOffset.MinValue)
            Me.extBase.SetRequired(Me.lblCurrentOrderDate, theThresholdEntity.OrderQty.HasValue AndAlso theThresholdEntity.OrderQty.Value > 0)
        End If
        Me.extBase.SetRequired(Me.lblReplenishmentThreshold, True)

        ' Navigation stays off while the current record fails validation, so the user cannot move
        ' away from an invalid row.
        Me.NavigatorControl.EnableNavigation = Me._presenter.Validate(theThresholdEntity)

    End Sub

    Protected Overrides Sub SetSecurity()

        ' Assign Security
        If Not Me.ViewName Is Nothing Then

            ' The binding position is used as an index into the presenter's filtered list, so the
            ' two must stay in the same order. With no rows, _canEdit is left as it was.
            If Me._presenter.Data.cFilteredThresholdList.Count > 0 AndAlso Me.bsSummary.Position >= 0 Then

                Dim theEntity As cEBTStockLocalThreshold = Me._presenter.Data.cFilteredThresholdList(Me.bsSummary.Position)

                Dim theUnitAccess As IUnitAccess = Nothing

                ' A record with a real clinic ID is checked at clinic level; otherwise the check
                ' uses only LA_ID.
                If theEntity.Cln_ID.HasValue AndAlso theEntity.Cln_ID.Value <> Guid.Empty Then

                    theUnitAccess = Me._presenter.Setsecurity(Me.ViewName, theEntity.LA_ID, theEntity.Cln_ID)

                Else

                    theUnitAccess = Me._presenter.Setsecurity(Me.ViewName, theEntity.LA_ID)


                End If

                If Not theUnitAccess Is Nothing Then
                    ' Editing needs both unit edit access and the record's clinicInvPt flag.
                    Me._canEdit = theUnitAccess.CanEdit AndAlso Not theEntity Is Nothing AndAlso theEntity.clinicInvPt

                Else
                    Me._canEdit = False

                End If

            End If

        End If

        ' Pass Security to Base Class
        MyBase.SetSecurity()

    End Sub

#End Region

#Region " Methods "

    Public Sub PrepareToClose() Implements ILAClinicEBTSummary.PrepareToClose
        If Not Me.bsSummary Is Nothing Then
            ' Notifications are switched off first, so no ListChanged validation runs during
            ' teardown.
            Me.bsSummary.RaiseListChangedEvents = False
            Me.bsSummary = Nothing
        End If
    End Sub

    Public Sub bindData() Implements ILAClinicEBTSummary.bindData

        Me.bsSummary.DataSource = Me._presenter.Data
        ' The navigator shows LAClinicName for each row and uses ID as its value.
        Me.NavigatorControl.DisplayMember = "LAClinicName"
        Me.NavigatorControl.ValueMember = "ID"
        Me.NavigatorControl.BindingSource = Me.bsSummary
    End Sub

    Public Sub refreshBindData() Implements ILAClinicEBTSummary.refreshBindData
        Me.bsSummary.DataSource = Me._presenter.Data
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = True
    End Sub

    Public Sub setFocus() Implements ILAClinicEBTSummary.setFocus

        Me.txtFocus.Focus()

    End Sub

    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements ILAClinicEBTSummary.makeReadonly
        Me.txtReplenishmentThreshold.ReadOnly = value
        Me.txtCurrentOnOrder.ReadOnly = value

        Me.dtmCurrentOrderDate.ReadOnly = value

        Dim theEntity As cEBTStockLocalThreshold = TryCast(Me.bsSummary.Current, cEBTStockLocalThreshold)

        If Not theEntity Is Nothing Then
            ' Unlike OnEditItemClick, the date label is required whenever OrderQty has any value,
            ' including zero.
            Me.extBase.SetRequired(Me.lblCurrentOrderDate, Not value AndAlso theEntity.OrderQty.HasValue)
            Me.extBase.SetRequired(Me.lblCurrentlyOnOrder, Not value AndAlso theEntity.OrderDate.HasValue AndAlso theEntity.OrderDate.Value > DateTimeOffset.MinValue)
        End If

        Me.extBase.SetRequired(Me.lblReplenishmentThreshold, Not value)

    End Sub

    Public Sub SetCursor(ByVal theCursor As Cursor) Implements ILAClinicEBTSummary.SetCursor
        Me.Cursor = theCursor
    End Sub

#End Region

#Region " Events "

    Private Sub bsSummary_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsSummary.ListChanged
        ' Validation is skipped on an empty list or while _enableValidate is off.
        If Not Me._presenter Is Nothing AndAlso Me._presenter.Data.cFilteredThresholdList.Count > 0 AndAlso Me._enableValidate Then


            Me.NavigatorControl.EnableNavigation = Me._presenter.Validate(DirectCast(Me.bsSummary.Current, cEBTStockLocalThreshold))

        End If
    End Sub

    Private Sub bsSummary_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsSummary.PositionChanged
        setFocus()

        If Not Me._presenter Is Nothing Then
            ' Security is worked out again for each newly selected row.
            SetSecurity()

        End If
    End Sub

    Private Sub CheckAndSetCurrentOnOrder()

        If Me._enableValidate Then
            Dim theEntity As cEBTStockLocalThreshold = DirectCast(Me.bsSummary.Current, cEBTStockLocalThreshold)
            ' The picker's MinValue means no date. On a valid record, a cleared date also clears
            ' OrderQty, so neither label stays required.
            If Me.dtmCurrentOrderDate.Value = DateTime.MinValue AndAlso Not theEntity Is Nothing AndAlso theEntity.IsValid Then
                'theEntity is Valid and dtmCurrentOrderDate is empty
                theEntity.OrderQty = Nothing
                Me.extBase.SetRequired(Me.lblCurrentOrderDate, False)
            End If

            Me.extBase.SetRequired(Me.lblCurrentlyOnOrder, Me.dtmCurrentOrderDate.Value > DateTime.MinValue)
        End If

    End Sub

    Private Sub dtmCurrentOrderDate_ValidDateEntered(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmCurrentOrderDate.ValidDateEntered
        ' This handler and the Validated handler run the same check, so both a date entry and
        ' leaving the control update the pairing.
        CheckAndSetCurrentOnOrder()
    End Sub

    Private Sub dtmCurrentOrderDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmCurrentOrderDate.Validated
        CheckAndSetCurrentOnOrder()
    End Sub

    Private Sub txtCurrentOnOrder_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrentOnOrder.Leave
        If Me._enableValidate Then
            Dim theThresholdEntity As cEBTStockLocalThreshold = DirectCast(Me.bsSummary.Current, cEBTStockLocalThreshold)
            ' This is the mirror of the date rule: an empty quantity on a valid record clears
            ' OrderDate, and any quantity text makes the date label required.
            If String.IsNullOrEmpty(Me.txtCurrentOnOrder.Text) AndAlso Not theThresholdEntity Is Nothing AndAlso theThresholdEntity.IsValid Then
                theThresholdEntity.OrderDate = Nothing
                Me.extBase.SetRequired(Me.lblCurrentlyOnOrder, False)
            End If
            Me.extBase.SetRequired(Me.lblCurrentOrderDate, Not String.IsNullOrEmpty(Me.txtCurrentOnOrder.Text))
        End If
    End Sub

#End Region


End Class
