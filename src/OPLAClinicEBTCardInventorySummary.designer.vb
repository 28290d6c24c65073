<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPLAClinicEBTCardInventorySummary
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dtmCurrentOrderDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.bsSummary = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblWarningValue = New System.Windows.Forms.Label
        Me.lblInventoryMonthsValue = New System.Windows.Forms.Label
        Me.lblCurrentOrderDate = New System.Windows.Forms.Label
        Me.lblCurrentlyOnOrder = New System.Windows.Forms.Label
        Me.lblReplenishmentThreshold = New System.Windows.Forms.Label
        Me.lblInventoryMonths = New System.Windows.Forms.Label
        Me.lblCurrentInventoryValue = New System.Windows.Forms.Label
        Me.lblReceivedLastYear = New System.Windows.Forms.Label
        Me.lblReceivedLast12MonthsValue = New System.Windows.Forms.Label
        Me.lblCurrentInventory = New System.Windows.Forms.Label
        Me.txtCurrentOnOrder = New System.Windows.Forms.TextBox
        Me.txtReplenishmentThreshold = New System.Windows.Forms.TextBox
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.hpHelp = New System.Windows.Forms.HelpProvider
        CType(Me.bsSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "LA/Clinic"
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "ModifiedDate", True))
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "ModifiedUserName", True))
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.Numeric)
        '
        'dtmCurrentOrderDate
        '
        Me.dtmCurrentOrderDate.CalendarForeColor = System.Drawing.Color.Empty
        Me.dtmCurrentOrderDate.CalendarMonthBackground = System.Drawing.Color.Empty
        Me.dtmCurrentOrderDate.CanBeNull = True
        Me.dtmCurrentOrderDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmCurrentOrderDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("NullableOffset", Me.bsSummary, "OrderDate", True))
        Me.dtmCurrentOrderDate.IncompleteDate = False
        Me.dtmCurrentOrderDate.Location = New System.Drawing.Point(349, 220)
        Me.dtmCurrentOrderDate.Name = "dtmCurrentOrderDate"
        Me.dtmCurrentOrderDate.ReadOnly = False
        Me.dtmCurrentOrderDate.Size = New System.Drawing.Size(100, 20)
        Me.dtmCurrentOrderDate.SuppressValidation = False
        Me.dtmCurrentOrderDate.TabIndex = 3
        Me.dtmCurrentOrderDate.UseUTC = False
        Me.dtmCurrentOrderDate.UsingShortDate = False
        Me.dtmCurrentOrderDate.Value = New Date(CType(0, Long))
        Me.dtmCurrentOrderDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.NullableDate
        '
        'bsSummary
        '
        Me.bsSummary.DataMember = "cFilteredThresholdList"
        '
        'lblWarningValue
        '
        Me.lblWarningValue.AutoSize = True
        Me.lblWarningValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "Message", True))
        Me.lblWarningValue.Location = New System.Drawing.Point(193, 270)
        Me.lblWarningValue.Name = "lblWarningValue"
        Me.extBase.SetRequired(Me.lblWarningValue, False)
        Me.lblWarningValue.Size = New System.Drawing.Size(0, 13)
        Me.lblWarningValue.TabIndex = 92
        '
        'lblInventoryMonthsValue
        '
        Me.lblInventoryMonthsValue.AutoSize = True
        Me.lblInventoryMonthsValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "InvMonths", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#0.0"))
        Me.lblInventoryMonthsValue.Location = New System.Drawing.Point(346, 145)
        Me.lblInventoryMonthsValue.Name = "lblInventoryMonthsValue"
        Me.extBase.SetRequired(Me.lblInventoryMonthsValue, False)
        Me.lblInventoryMonthsValue.Size = New System.Drawing.Size(0, 13)
        Me.lblInventoryMonthsValue.TabIndex = 89
        '
        'lblCurrentOrderDate
        '
        Me.lblCurrentOrderDate.Location = New System.Drawing.Point(209, 223)
        Me.lblCurrentOrderDate.Name = "lblCurrentOrderDate"
        Me.extBase.SetRequired(Me.lblCurrentOrderDate, False)
        Me.lblCurrentOrderDate.Size = New System.Drawing.Size(147, 13)
        Me.lblCurrentOrderDate.TabIndex = 88
        Me.lblCurrentOrderDate.Text = "Current Order Date"
        Me.lblCurrentOrderDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentlyOnOrder
        '
        Me.lblCurrentlyOnOrder.Location = New System.Drawing.Point(212, 194)
        Me.lblCurrentlyOnOrder.Name = "lblCurrentlyOnOrder"
        Me.extBase.SetRequired(Me.lblCurrentlyOnOrder, False)
        Me.lblCurrentlyOnOrder.Size = New System.Drawing.Size(147, 13)
        Me.lblCurrentlyOnOrder.TabIndex = 87
        Me.lblCurrentlyOnOrder.Text = "Currently On Order"
        Me.lblCurrentlyOnOrder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblReplenishmentThreshold
        '
        Me.lblReplenishmentThreshold.Location = New System.Drawing.Point(196, 168)
        Me.lblReplenishmentThreshold.Name = "lblReplenishmentThreshold"
        Me.extBase.SetRequired(Me.lblReplenishmentThreshold, False)
        Me.lblReplenishmentThreshold.Size = New System.Drawing.Size(147, 13)
        Me.lblReplenishmentThreshold.TabIndex = 86
        Me.lblReplenishmentThreshold.Text = "Replenishment Threshold"
        Me.lblReplenishmentThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInventoryMonths
        '
        Me.lblInventoryMonths.Location = New System.Drawing.Point(214, 145)
        Me.lblInventoryMonths.Name = "lblInventoryMonths"
        Me.extBase.SetRequired(Me.lblInventoryMonths, False)
        Me.lblInventoryMonths.Size = New System.Drawing.Size(144, 13)
        Me.lblInventoryMonths.TabIndex = 85
        Me.lblInventoryMonths.Text = "Inventory Months:"
        Me.lblInventoryMonths.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentInventoryValue
        '
        Me.lblCurrentInventoryValue.AutoSize = True
        Me.lblCurrentInventoryValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "CurrentInv", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.lblCurrentInventoryValue.Location = New System.Drawing.Point(346, 98)
        Me.lblCurrentInventoryValue.Name = "lblCurrentInventoryValue"
        Me.extBase.SetRequired(Me.lblCurrentInventoryValue, False)
        Me.lblCurrentInventoryValue.Size = New System.Drawing.Size(0, 13)
        Me.lblCurrentInventoryValue.TabIndex = 84
        '
        'lblReceivedLastYear
        '
        Me.lblReceivedLastYear.Location = New System.Drawing.Point(196, 121)
        Me.lblReceivedLastYear.Name = "lblReceivedLastYear"
        Me.extBase.SetRequired(Me.lblReceivedLastYear, False)
        Me.lblReceivedLastYear.Size = New System.Drawing.Size(147, 13)
        Me.lblReceivedLastYear.TabIndex = 83
        Me.lblReceivedLastYear.Text = "Received Last 12 Months:"
        Me.lblReceivedLastYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblReceivedLast12MonthsValue
        '
        Me.lblReceivedLast12MonthsValue.AutoSize = True
        Me.lblReceivedLast12MonthsValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "RecdQuantity", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.lblReceivedLast12MonthsValue.Location = New System.Drawing.Point(346, 121)
        Me.lblReceivedLast12MonthsValue.Name = "lblReceivedLast12MonthsValue"
        Me.extBase.SetRequired(Me.lblReceivedLast12MonthsValue, False)
        Me.lblReceivedLast12MonthsValue.Size = New System.Drawing.Size(0, 13)
        Me.lblReceivedLast12MonthsValue.TabIndex = 82
        '
        'lblCurrentInventory
        '
        Me.lblCurrentInventory.Location = New System.Drawing.Point(214, 98)
        Me.lblCurrentInventory.Name = "lblCurrentInventory"
        Me.extBase.SetRequired(Me.lblCurrentInventory, False)
        Me.lblCurrentInventory.Size = New System.Drawing.Size(141, 13)
        Me.lblCurrentInventory.TabIndex = 81
        Me.lblCurrentInventory.Text = "Current Inventory:"
        Me.lblCurrentInventory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCurrentOnOrder
        '
        Me.extBase.SetCanBeNegative(Me.txtCurrentOnOrder, False)
        Me.txtCurrentOnOrder.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "OrderQty", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,###"))
        Me.extBase.SetIntegerLength(Me.txtCurrentOnOrder, CType(0, Byte))
        Me.txtCurrentOnOrder.Location = New System.Drawing.Point(349, 191)
        Me.txtCurrentOnOrder.MaxLength = 8
        Me.txtCurrentOnOrder.Name = "txtCurrentOnOrder"
        Me.txtCurrentOnOrder.Size = New System.Drawing.Size(100, 20)
        Me.txtCurrentOnOrder.TabIndex = 2
        Me.extBase.SetValueType(Me.txtCurrentOnOrder, TALMEBEX.Infrastructure.Control.AcceptedType.NumericNullable)
        '
        'txtReplenishmentThreshold
        '
        Me.extBase.SetCanBeNegative(Me.txtReplenishmentThreshold, False)
        Me.txtReplenishmentThreshold.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSummary, "ReplenishmentQty", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,###"))
        Me.extBase.SetIntegerLength(Me.txtReplenishmentThreshold, CType(0, Byte))
        Me.txtReplenishmentThreshold.Location = New System.Drawing.Point(349, 165)
        Me.txtReplenishmentThreshold.MaxLength = 8
        Me.txtReplenishmentThreshold.Name = "txtReplenishmentThreshold"
        Me.txtReplenishmentThreshold.Size = New System.Drawing.Size(100, 20)
        Me.txtReplenishmentThreshold.TabIndex = 1
        Me.extBase.SetValueType(Me.txtReplenishmentThreshold, TALMEBEX.Infrastructure.Control.AcceptedType.NumericNullable)
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'OPLAClinicEBTCardInventorySummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.txtReplenishmentThreshold)
        Me.Controls.Add(Me.txtCurrentOnOrder)
        Me.Controls.Add(Me.dtmCurrentOrderDate)
        Me.Controls.Add(Me.lblWarningValue)
        Me.Controls.Add(Me.lblInventoryMonthsValue)
        Me.Controls.Add(Me.lblCurrentOrderDate)
        Me.Controls.Add(Me.lblCurrentlyOnOrder)
        Me.Controls.Add(Me.lblReplenishmentThreshold)
        Me.Controls.Add(Me.lblInventoryMonths)
        Me.Controls.Add(Me.lblCurrentInventoryValue)
        Me.Controls.Add(Me.lblReceivedLastYear)
        Me.Controls.Add(Me.lblReceivedLast12MonthsValue)
        Me.Controls.Add(Me.lblCurrentInventory)
        Me.HeaderText = "Summary"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/LA_Clinic_EBT_Card_Inventory_Summary_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPLAClinicEBTCardInventorySummary"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentInventory, 0)
        Me.Controls.SetChildIndex(Me.lblReceivedLast12MonthsValue, 0)
        Me.Controls.SetChildIndex(Me.lblReceivedLastYear, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentInventoryValue, 0)
        Me.Controls.SetChildIndex(Me.lblInventoryMonths, 0)
        Me.Controls.SetChildIndex(Me.lblReplenishmentThreshold, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentlyOnOrder, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentOrderDate, 0)
        Me.Controls.SetChildIndex(Me.lblInventoryMonthsValue, 0)
        Me.Controls.SetChildIndex(Me.lblWarningValue, 0)
        Me.Controls.SetChildIndex(Me.dtmCurrentOrderDate, 0)
        Me.Controls.SetChildIndex(Me.txtCurrentOnOrder, 0)
        Me.Controls.SetChildIndex(Me.txtReplenishmentThreshold, 0)
        CType(Me.bsSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtmCurrentOrderDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblWarningValue As System.Windows.Forms.Label
    Friend WithEvents lblInventoryMonthsValue As System.Windows.Forms.Label
    Friend WithEvents lblCurrentOrderDate As System.Windows.Forms.Label
    Friend WithEvents lblCurrentlyOnOrder As System.Windows.Forms.Label
    Friend WithEvents lblReplenishmentThreshold As System.Windows.Forms.Label
    Friend WithEvents lblInventoryMonths As System.Windows.Forms.Label
    Friend WithEvents lblCurrentInventoryValue As System.Windows.Forms.Label
    Friend WithEvents lblReceivedLastYear As System.Windows.Forms.Label
    Friend WithEvents lblReceivedLast12MonthsValue As System.Windows.Forms.Label
    Friend WithEvents lblCurrentInventory As System.Windows.Forms.Label
    Friend WithEvents txtCurrentOnOrder As System.Windows.Forms.TextBox
    Friend WithEvents txtReplenishmentThreshold As System.Windows.Forms.TextBox
    Friend WithEvents bsSummary As System.Windows.Forms.BindingSource
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
End Class
