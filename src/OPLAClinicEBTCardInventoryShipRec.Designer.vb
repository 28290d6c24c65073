<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPLAClinicEBTCardInventoryShipRec
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rdoReceivedNotVerified = New System.Windows.Forms.RadioButton()
        Me.rdoShippedNotReceived = New System.Windows.Forms.RadioButton()
        Me.WicPanel1 = New TALMEBEX.Infrastructure.Control.WICPanel()
        Me.lblReceivingDetails = New System.Windows.Forms.Label()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.grdReceivingDetails = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.bsNotReceivedReason = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsShipmentDetail = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsShipments = New System.Windows.Forms.BindingSource(Me.components)
        Me.dtmReceivedDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker()
        Me.lblClinicValue = New System.Windows.Forms.Label()
        Me.lblLocalAgencyValue = New System.Windows.Forms.Label()
        Me.lblQtyShippedValue = New System.Windows.Forms.Label()
        Me.lblShipmentBeginCardValue = New System.Windows.Forms.Label()
        Me.lblReceivedDate = New System.Windows.Forms.Label()
        Me.lblUpdatedBy = New System.Windows.Forms.Label()
        Me.lblVerifiedBy = New System.Windows.Forms.Label()
        Me.lblClinic = New System.Windows.Forms.Label()
        Me.lblLocalAgency = New System.Windows.Forms.Label()
        Me.lblQtyShipped = New System.Windows.Forms.Label()
        Me.lblShipmentBeginCardNumber = New System.Windows.Forms.Label()
        Me.rdoReceivedAndVerified = New System.Windows.Forms.RadioButton()
        Me.lblUpdatedByValue = New System.Windows.Forms.Label()
        Me.lblVerifiedByValue = New System.Windows.Forms.Label()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.colViewIcon = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colBeginCardNumber = New TALMEBEX.Infrastructure.Control.DataGridViewOnlineEBTPANEntryColumn()
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEndCardNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReceived = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colNotRecdReason = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colExplanation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ESSSIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BeginCardNrDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReceivedInDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NotReceivedReasonCdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExplanationDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QuantityDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsNewDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IsChangedDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.OriginalValuesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalModifiedDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalInsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedUserNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdReceivingDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsNotReceivedReason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsShipmentDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsShipments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.baseNavigatorUserControl.MinimumSize = New System.Drawing.Size(1269, 47)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "Expected Shipments"
        Me.baseNavigatorUserControl.Size = New System.Drawing.Size(1269, 47)
        '
        'lblmodifiedDate
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.Size = New System.Drawing.Size(97, 17)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.Size = New System.Drawing.Size(768, 17)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.txtFocus.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.All)
        '
        'rdoReceivedNotVerified
        '
        Me.rdoReceivedNotVerified.AutoSize = True
        Me.rdoReceivedNotVerified.Location = New System.Drawing.Point(429, 75)
        Me.rdoReceivedNotVerified.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rdoReceivedNotVerified.Name = "rdoReceivedNotVerified"
        Me.rdoReceivedNotVerified.Size = New System.Drawing.Size(157, 21)
        Me.rdoReceivedNotVerified.TabIndex = 110
        Me.rdoReceivedNotVerified.TabStop = True
        Me.rdoReceivedNotVerified.Text = "Received Not Verified"
        Me.extBase.SetToggle(Me.rdoReceivedNotVerified, False)
        Me.rdoReceivedNotVerified.UseVisualStyleBackColor = True
        '
        'rdoShippedNotReceived
        '
        Me.rdoShippedNotReceived.AutoSize = True
        Me.rdoShippedNotReceived.Location = New System.Drawing.Point(224, 75)
        Me.rdoShippedNotReceived.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rdoShippedNotReceived.Name = "rdoShippedNotReceived"
        Me.rdoShippedNotReceived.Size = New System.Drawing.Size(163, 21)
        Me.rdoShippedNotReceived.TabIndex = 109
        Me.rdoShippedNotReceived.TabStop = True
        Me.rdoShippedNotReceived.Text = "Shipped Not Received"
        Me.extBase.SetToggle(Me.rdoShippedNotReceived, False)
        Me.rdoShippedNotReceived.UseVisualStyleBackColor = True
        '
        'WicPanel1
        '
        Me.WicPanel1.BorderColor = System.Drawing.Color.LightGray
        Me.WicPanel1.EdgesSquare = False
        Me.WicPanel1.Location = New System.Drawing.Point(206, 68)
        Me.WicPanel1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.WicPanel1.MyReadOnly = False
        Me.WicPanel1.Name = "WicPanel1"
        Me.WicPanel1.ReadOnly = False
        Me.WicPanel1.RegionColor = System.Drawing.Color.Transparent
        Me.WicPanel1.Size = New System.Drawing.Size(579, 36)
        Me.WicPanel1.TabIndex = 108
        '
        'lblReceivingDetails
        '
        Me.lblReceivingDetails.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblReceivingDetails.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblReceivingDetails.Location = New System.Drawing.Point(117, 327)
        Me.lblReceivingDetails.Name = "lblReceivingDetails"
        Me.extBase.SetNeverResize(Me.lblReceivingDetails, False)
        Me.extBase.SetRequired(Me.lblReceivingDetails, False)
        Me.lblReceivingDetails.Size = New System.Drawing.Size(1118, 16)
        Me.lblReceivingDetails.TabIndex = 107
        Me.lblReceivingDetails.Text = "Receiving Details"
        Me.lblReceivingDetails.UseMnemonic = False
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(10, 363)
        Me.btnRemoveRow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(99, 28)
        Me.btnRemoveRow.TabIndex = 4
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(10, 327)
        Me.btnAddRow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(99, 28)
        Me.btnAddRow.TabIndex = 3
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'grdReceivingDetails
        '
        Me.grdReceivingDetails.AddRowButton = Nothing
        Me.grdReceivingDetails.AllowUserToAddRows = False
        Me.grdReceivingDetails.AllowUserToDeleteRows = False
        Me.grdReceivingDetails.AllowUserToResizeColumns = False
        Me.grdReceivingDetails.AllowUserToResizeRows = False
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdReceivingDetails.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle28
        Me.grdReceivingDetails.AutoGenerateColumns = False
        Me.grdReceivingDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdReceivingDetails.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdReceivingDetails.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdReceivingDetails.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.grdReceivingDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdReceivingDetails.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colViewIcon, Me.colBeginCardNumber, Me.colQuantity, Me.colEndCardNumber, Me.colReceived, Me.colNotRecdReason, Me.colExplanation, Me.IDDataGridViewTextBoxColumn, Me.ESSSIDDataGridViewTextBoxColumn, Me.BeginCardNrDataGridViewTextBoxColumn, Me.ReceivedInDataGridViewCheckBoxColumn, Me.NotReceivedReasonCdDataGridViewTextBoxColumn, Me.ExplanationDataGridViewTextBoxColumn, Me.InsertStfpIDDataGridViewTextBoxColumn, Me.InsertDtDataGridViewTextBoxColumn, Me.ModifyStfpIDDataGridViewTextBoxColumn, Me.ModifyDtDataGridViewTextBoxColumn, Me.QuantityDataGridViewTextBoxColumn, Me.IsNewDataGridViewCheckBoxColumn, Me.IsChangedDataGridViewCheckBoxColumn, Me.OriginalValuesDataGridViewTextBoxColumn, Me.LocalModifiedDtDataGridViewTextBoxColumn, Me.LocalInsertDtDataGridViewTextBoxColumn, Me.ModifiedUserNameDataGridViewTextBoxColumn, Me.ModifiedDateDataGridViewTextBoxColumn})
        Me.grdReceivingDetails.DataSource = Me.bsShipmentDetail
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdReceivingDetails.DefaultCellStyle = DataGridViewCellStyle30
        Me.grdReceivingDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdReceivingDetails.EnableHeadersVisualStyles = False
        Me.grdReceivingDetails.GridColor = System.Drawing.SystemColors.Control
        Me.grdReceivingDetails.Location = New System.Drawing.Point(117, 343)
        Me.grdReceivingDetails.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grdReceivingDetails.MultiSelect = False
        Me.grdReceivingDetails.Name = "grdReceivingDetails"
        Me.grdReceivingDetails.RemoveRowButton = Nothing
        Me.grdReceivingDetails.RowEditing = -1
        Me.grdReceivingDetails.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdReceivingDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.grdReceivingDetails.RowHeadersWidth = 21
        Me.grdReceivingDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdReceivingDetails.RowsDefaultCellStyle = DataGridViewCellStyle32
        Me.grdReceivingDetails.RowTemplate.Height = 24
        Me.grdReceivingDetails.RowValid = True
        Me.grdReceivingDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdReceivingDetails.Size = New System.Drawing.Size(1118, 241)
        Me.grdReceivingDetails.TabIndex = 5
        '
        'bsNotReceivedReason
        '
        Me.bsNotReceivedReason.DataMember = "cCodeList"
        '
        'bsShipmentDetail
        '
        Me.bsShipmentDetail.DataMember = "cEBTStockStateShipmentDetailList"
        Me.bsShipmentDetail.DataSource = Me.bsShipments
        '
        'bsShipments
        '
        Me.bsShipments.DataMember = "cFilteredShipmentList"
        '
        'dtmReceivedDate
        '
        Me.dtmReceivedDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Offset
        Me.dtmReceivedDate.CalendarForeColor = System.Drawing.Color.Empty
        Me.dtmReceivedDate.CalendarMonthBackground = System.Drawing.Color.Empty
        Me.dtmReceivedDate.CanBeNull = True
        Me.dtmReceivedDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmReceivedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("NullableOffset", Me.bsShipments, "ReceivedDt", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.dtmReceivedDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmReceivedDate.DateOnly = New Date(CType(0, Long))
        Me.dtmReceivedDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.DateOnly
        Me.dtmReceivedDate.IncompleteDate = False
        Me.dtmReceivedDate.Location = New System.Drawing.Point(363, 234)
        Me.dtmReceivedDate.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.dtmReceivedDate.MaxDate = New Date(2079, 6, 6, 23, 59, 59, 0)
        Me.dtmReceivedDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtmReceivedDate.Name = "dtmReceivedDate"
        Me.dtmReceivedDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmReceivedDate.Offset = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("-05:00:00"))
        Me.dtmReceivedDate.ReadOnly = False
        Me.dtmReceivedDate.Size = New System.Drawing.Size(117, 25)
        Me.dtmReceivedDate.SuppressValidation = False
        Me.dtmReceivedDate.TabIndex = 2
        Me.dtmReceivedDate.UseTime = False
        Me.dtmReceivedDate.UseUTC = False
        Me.dtmReceivedDate.UsingShortDate = False
        Me.dtmReceivedDate.Value = New Date(CType(0, Long))
        '
        'lblClinicValue
        '
        Me.lblClinicValue.AutoSize = True
        Me.lblClinicValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsShipments, "ClinicName", True))
        Me.lblClinicValue.Location = New System.Drawing.Point(362, 208)
        Me.lblClinicValue.Name = "lblClinicValue"
        Me.extBase.SetNeverResize(Me.lblClinicValue, False)
        Me.extBase.SetRequired(Me.lblClinicValue, False)
        Me.lblClinicValue.Size = New System.Drawing.Size(0, 17)
        Me.lblClinicValue.TabIndex = 121
        Me.lblClinicValue.UseMnemonic = False
        '
        'lblLocalAgencyValue
        '
        Me.lblLocalAgencyValue.AutoSize = True
        Me.lblLocalAgencyValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsShipments, "LAName", True))
        Me.lblLocalAgencyValue.Location = New System.Drawing.Point(362, 182)
        Me.lblLocalAgencyValue.Name = "lblLocalAgencyValue"
        Me.extBase.SetNeverResize(Me.lblLocalAgencyValue, False)
        Me.extBase.SetRequired(Me.lblLocalAgencyValue, False)
        Me.lblLocalAgencyValue.Size = New System.Drawing.Size(0, 17)
        Me.lblLocalAgencyValue.TabIndex = 120
        Me.lblLocalAgencyValue.UseMnemonic = False
        '
        'lblQtyShippedValue
        '
        Me.lblQtyShippedValue.AutoSize = True
        Me.lblQtyShippedValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsShipments, "Quantity", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, Nothing, "#,###"))
        Me.lblQtyShippedValue.Location = New System.Drawing.Point(360, 154)
        Me.lblQtyShippedValue.Name = "lblQtyShippedValue"
        Me.extBase.SetNeverResize(Me.lblQtyShippedValue, False)
        Me.extBase.SetRequired(Me.lblQtyShippedValue, False)
        Me.lblQtyShippedValue.Size = New System.Drawing.Size(0, 17)
        Me.lblQtyShippedValue.TabIndex = 119
        Me.lblQtyShippedValue.UseMnemonic = False
        '
        'lblShipmentBeginCardValue
        '
        Me.lblShipmentBeginCardValue.AutoSize = True
        Me.lblShipmentBeginCardValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsShipments, "BeginCardNumber", True))
        Me.lblShipmentBeginCardValue.Location = New System.Drawing.Point(362, 128)
        Me.lblShipmentBeginCardValue.Name = "lblShipmentBeginCardValue"
        Me.extBase.SetNeverResize(Me.lblShipmentBeginCardValue, False)
        Me.extBase.SetRequired(Me.lblShipmentBeginCardValue, False)
        Me.lblShipmentBeginCardValue.Size = New System.Drawing.Size(0, 17)
        Me.lblShipmentBeginCardValue.TabIndex = 118
        Me.lblShipmentBeginCardValue.UseMnemonic = False
        '
        'lblReceivedDate
        '
        Me.lblReceivedDate.AutoSize = True
        Me.lblReceivedDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReceivedDate.Location = New System.Drawing.Point(260, 238)
        Me.lblReceivedDate.Name = "lblReceivedDate"
        Me.extBase.SetNeverResize(Me.lblReceivedDate, False)
        Me.extBase.SetRequired(Me.lblReceivedDate, False)
        Me.lblReceivedDate.Size = New System.Drawing.Size(96, 17)
        Me.lblReceivedDate.TabIndex = 117
        Me.lblReceivedDate.Text = "Received Date"
        Me.lblReceivedDate.UseMnemonic = False
        '
        'lblUpdatedBy
        '
        Me.lblUpdatedBy.AutoSize = True
        Me.lblUpdatedBy.Location = New System.Drawing.Point(275, 270)
        Me.lblUpdatedBy.Name = "lblUpdatedBy"
        Me.extBase.SetNeverResize(Me.lblUpdatedBy, False)
        Me.extBase.SetRequired(Me.lblUpdatedBy, False)
        Me.lblUpdatedBy.Size = New System.Drawing.Size(85, 17)
        Me.lblUpdatedBy.TabIndex = 116
        Me.lblUpdatedBy.Text = "Updated By:"
        Me.lblUpdatedBy.UseMnemonic = False
        '
        'lblVerifiedBy
        '
        Me.lblVerifiedBy.AutoSize = True
        Me.lblVerifiedBy.Location = New System.Drawing.Point(281, 295)
        Me.lblVerifiedBy.Name = "lblVerifiedBy"
        Me.extBase.SetNeverResize(Me.lblVerifiedBy, False)
        Me.extBase.SetRequired(Me.lblVerifiedBy, False)
        Me.lblVerifiedBy.Size = New System.Drawing.Size(76, 17)
        Me.lblVerifiedBy.TabIndex = 115
        Me.lblVerifiedBy.Text = "Verified By:"
        Me.lblVerifiedBy.UseMnemonic = False
        '
        'lblClinic
        '
        Me.lblClinic.AutoSize = True
        Me.lblClinic.Location = New System.Drawing.Point(313, 207)
        Me.lblClinic.Name = "lblClinic"
        Me.extBase.SetNeverResize(Me.lblClinic, False)
        Me.extBase.SetRequired(Me.lblClinic, False)
        Me.lblClinic.Size = New System.Drawing.Size(43, 17)
        Me.lblClinic.TabIndex = 114
        Me.lblClinic.Text = "Clinic:"
        Me.lblClinic.UseMnemonic = False
        '
        'lblLocalAgency
        '
        Me.lblLocalAgency.AutoSize = True
        Me.lblLocalAgency.Location = New System.Drawing.Point(267, 182)
        Me.lblLocalAgency.Name = "lblLocalAgency"
        Me.extBase.SetNeverResize(Me.lblLocalAgency, False)
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.lblLocalAgency.Size = New System.Drawing.Size(94, 17)
        Me.lblLocalAgency.TabIndex = 113
        Me.lblLocalAgency.Text = "Local Agency:"
        Me.lblLocalAgency.UseMnemonic = False
        '
        'lblQtyShipped
        '
        Me.lblQtyShipped.AutoSize = True
        Me.lblQtyShipped.Location = New System.Drawing.Point(244, 154)
        Me.lblQtyShipped.Name = "lblQtyShipped"
        Me.extBase.SetNeverResize(Me.lblQtyShipped, False)
        Me.extBase.SetRequired(Me.lblQtyShipped, False)
        Me.lblQtyShipped.Size = New System.Drawing.Size(119, 17)
        Me.lblQtyShipped.TabIndex = 112
        Me.lblQtyShipped.Text = "Quantity Shipped:"
        Me.lblQtyShipped.UseMnemonic = False
        '
        'lblShipmentBeginCardNumber
        '
        Me.lblShipmentBeginCardNumber.AutoSize = True
        Me.lblShipmentBeginCardNumber.Location = New System.Drawing.Point(229, 128)
        Me.lblShipmentBeginCardNumber.Name = "lblShipmentBeginCardNumber"
        Me.extBase.SetNeverResize(Me.lblShipmentBeginCardNumber, False)
        Me.extBase.SetRequired(Me.lblShipmentBeginCardNumber, False)
        Me.lblShipmentBeginCardNumber.Size = New System.Drawing.Size(137, 17)
        Me.lblShipmentBeginCardNumber.TabIndex = 111
        Me.lblShipmentBeginCardNumber.Text = "Shipment Begin PAN:"
        Me.lblShipmentBeginCardNumber.UseMnemonic = False
        '
        'rdoReceivedAndVerified
        '
        Me.rdoReceivedAndVerified.AutoSize = True
        Me.rdoReceivedAndVerified.Location = New System.Drawing.Point(609, 75)
        Me.rdoReceivedAndVerified.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rdoReceivedAndVerified.Name = "rdoReceivedAndVerified"
        Me.rdoReceivedAndVerified.Size = New System.Drawing.Size(158, 21)
        Me.rdoReceivedAndVerified.TabIndex = 125
        Me.rdoReceivedAndVerified.TabStop = True
        Me.rdoReceivedAndVerified.Text = "Received and Verified"
        Me.extBase.SetToggle(Me.rdoReceivedAndVerified, False)
        Me.rdoReceivedAndVerified.UseVisualStyleBackColor = True
        '
        'lblUpdatedByValue
        '
        Me.lblUpdatedByValue.AutoSize = True
        Me.lblUpdatedByValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsShipments, "UpdatedBy", True))
        Me.lblUpdatedByValue.Location = New System.Drawing.Point(362, 270)
        Me.lblUpdatedByValue.Name = "lblUpdatedByValue"
        Me.extBase.SetNeverResize(Me.lblUpdatedByValue, False)
        Me.extBase.SetRequired(Me.lblUpdatedByValue, False)
        Me.lblUpdatedByValue.Size = New System.Drawing.Size(0, 17)
        Me.lblUpdatedByValue.TabIndex = 126
        Me.lblUpdatedByValue.UseMnemonic = False
        '
        'lblVerifiedByValue
        '
        Me.lblVerifiedByValue.AutoSize = True
        Me.lblVerifiedByValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsShipments, "VerifiedBy", True))
        Me.lblVerifiedByValue.Location = New System.Drawing.Point(362, 295)
        Me.lblVerifiedByValue.Name = "lblVerifiedByValue"
        Me.extBase.SetNeverResize(Me.lblVerifiedByValue, False)
        Me.extBase.SetRequired(Me.lblVerifiedByValue, False)
        Me.lblVerifiedByValue.Size = New System.Drawing.Size(0, 17)
        Me.lblVerifiedByValue.TabIndex = 127
        Me.lblVerifiedByValue.UseMnemonic = False
        '
        'btnVerify
        '
        Me.btnVerify.Location = New System.Drawing.Point(10, 130)
        Me.btnVerify.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(99, 28)
        Me.btnVerify.TabIndex = 1
        Me.btnVerify.Text = "&Verify"
        Me.btnVerify.UseVisualStyleBackColor = True
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'colViewIcon
        '
        Me.colViewIcon.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colViewIcon.FillWeight = 235.2941!
        Me.colViewIcon.Frozen = True
        Me.colViewIcon.HeaderText = ""
        Me.colViewIcon.Image = My.Resources.Resources.smartcard
        Me.colViewIcon.Name = "colViewIcon"
        Me.colViewIcon.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colViewIcon.Width = 30
        '
        'colBeginCardNumber
        '
        Me.colBeginCardNumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colBeginCardNumber.DataPropertyName = "BeginCardNumber"
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colBeginCardNumber.DefaultCellStyle = DataGridViewCellStyle33
        Me.colBeginCardNumber.FillWeight = 72.94118!
        Me.colBeginCardNumber.Frozen = True
        Me.colBeginCardNumber.HeaderText = "Begin PAN"
        Me.colBeginCardNumber.Name = "colBeginCardNumber"
        Me.colBeginCardNumber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colBeginCardNumber.Width = 130
        '
        'colQuantity
        '
        Me.colQuantity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colQuantity.DataPropertyName = "Quantity"
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colQuantity.DefaultCellStyle = DataGridViewCellStyle34
        Me.colQuantity.FillWeight = 72.94118!
        Me.colQuantity.HeaderText = "Quantity"
        Me.colQuantity.MaxInputLength = 8
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Width = 60
        '
        'colEndCardNumber
        '
        Me.colEndCardNumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colEndCardNumber.DataPropertyName = "EndCardNr"
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colEndCardNumber.DefaultCellStyle = DataGridViewCellStyle35
        Me.colEndCardNumber.FillWeight = 72.94118!
        Me.colEndCardNumber.HeaderText = "End PAN"
        Me.colEndCardNumber.MaxInputLength = 16
        Me.colEndCardNumber.Name = "colEndCardNumber"
        Me.colEndCardNumber.ReadOnly = True
        Me.colEndCardNumber.Width = 130
        '
        'colReceived
        '
        Me.colReceived.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colReceived.DataPropertyName = "ReceivedIn"
        Me.colReceived.HeaderText = "Received"
        Me.colReceived.Name = "colReceived"
        Me.colReceived.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colReceived.Width = 80
        '
        'colNotRecdReason
        '
        Me.colNotRecdReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colNotRecdReason.DataPropertyName = "NotReceivedReasonCd"
        Me.colNotRecdReason.DataSource = Me.bsNotReceivedReason
        Me.colNotRecdReason.DisplayMember = "LongDc"
        Me.colNotRecdReason.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colNotRecdReason.FillWeight = 72.94118!
        Me.colNotRecdReason.HeaderText = "Not Received Reason"
        Me.colNotRecdReason.Name = "colNotRecdReason"
        Me.colNotRecdReason.ValueMember = "AssignedCd"
        Me.colNotRecdReason.Width = 150
        '
        'colExplanation
        '
        Me.colExplanation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colExplanation.DataPropertyName = "Explanation"
        Me.colExplanation.FillWeight = 72.94118!
        Me.colExplanation.HeaderText = "Explanation"
        Me.colExplanation.MaxInputLength = 50
        Me.colExplanation.Name = "colExplanation"
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'ESSSIDDataGridViewTextBoxColumn
        '
        Me.ESSSIDDataGridViewTextBoxColumn.DataPropertyName = "ESSS_ID"
        Me.ESSSIDDataGridViewTextBoxColumn.HeaderText = "ESSS_ID"
        Me.ESSSIDDataGridViewTextBoxColumn.Name = "ESSSIDDataGridViewTextBoxColumn"
        Me.ESSSIDDataGridViewTextBoxColumn.Visible = False
        '
        'BeginCardNrDataGridViewTextBoxColumn
        '
        Me.BeginCardNrDataGridViewTextBoxColumn.DataPropertyName = "BeginCardNr"
        Me.BeginCardNrDataGridViewTextBoxColumn.HeaderText = "BeginCardNr"
        Me.BeginCardNrDataGridViewTextBoxColumn.Name = "BeginCardNrDataGridViewTextBoxColumn"
        Me.BeginCardNrDataGridViewTextBoxColumn.Visible = False
        '
        'ReceivedInDataGridViewCheckBoxColumn
        '
        Me.ReceivedInDataGridViewCheckBoxColumn.DataPropertyName = "ReceivedIn"
        Me.ReceivedInDataGridViewCheckBoxColumn.HeaderText = "ReceivedIn"
        Me.ReceivedInDataGridViewCheckBoxColumn.Name = "ReceivedInDataGridViewCheckBoxColumn"
        Me.ReceivedInDataGridViewCheckBoxColumn.Visible = False
        '
        'NotReceivedReasonCdDataGridViewTextBoxColumn
        '
        Me.NotReceivedReasonCdDataGridViewTextBoxColumn.DataPropertyName = "NotReceivedReasonCd"
        Me.NotReceivedReasonCdDataGridViewTextBoxColumn.HeaderText = "NotReceivedReasonCd"
        Me.NotReceivedReasonCdDataGridViewTextBoxColumn.Name = "NotReceivedReasonCdDataGridViewTextBoxColumn"
        Me.NotReceivedReasonCdDataGridViewTextBoxColumn.Visible = False
        '
        'ExplanationDataGridViewTextBoxColumn
        '
        Me.ExplanationDataGridViewTextBoxColumn.DataPropertyName = "Explanation"
        Me.ExplanationDataGridViewTextBoxColumn.HeaderText = "Explanation"
        Me.ExplanationDataGridViewTextBoxColumn.Name = "ExplanationDataGridViewTextBoxColumn"
        Me.ExplanationDataGridViewTextBoxColumn.Visible = False
        '
        'InsertStfpIDDataGridViewTextBoxColumn
        '
        Me.InsertStfpIDDataGridViewTextBoxColumn.DataPropertyName = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.HeaderText = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Name = "InsertStfpIDDataGridViewTextBoxColumn"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'InsertDtDataGridViewTextBoxColumn
        '
        Me.InsertDtDataGridViewTextBoxColumn.DataPropertyName = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.HeaderText = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.Name = "InsertDtDataGridViewTextBoxColumn"
        Me.InsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyStfpIDDataGridViewTextBoxColumn
        '
        Me.ModifyStfpIDDataGridViewTextBoxColumn.DataPropertyName = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.HeaderText = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Name = "ModifyStfpIDDataGridViewTextBoxColumn"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyDtDataGridViewTextBoxColumn
        '
        Me.ModifyDtDataGridViewTextBoxColumn.DataPropertyName = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.HeaderText = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.Name = "ModifyDtDataGridViewTextBoxColumn"
        Me.ModifyDtDataGridViewTextBoxColumn.Visible = False
        '
        'QuantityDataGridViewTextBoxColumn
        '
        Me.QuantityDataGridViewTextBoxColumn.DataPropertyName = "Quantity"
        Me.QuantityDataGridViewTextBoxColumn.HeaderText = "Quantity"
        Me.QuantityDataGridViewTextBoxColumn.Name = "QuantityDataGridViewTextBoxColumn"
        Me.QuantityDataGridViewTextBoxColumn.Visible = False
        '
        'IsNewDataGridViewCheckBoxColumn
        '
        Me.IsNewDataGridViewCheckBoxColumn.DataPropertyName = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn.HeaderText = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn.Name = "IsNewDataGridViewCheckBoxColumn"
        Me.IsNewDataGridViewCheckBoxColumn.ReadOnly = True
        Me.IsNewDataGridViewCheckBoxColumn.Visible = False
        '
        'IsChangedDataGridViewCheckBoxColumn
        '
        Me.IsChangedDataGridViewCheckBoxColumn.DataPropertyName = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn.HeaderText = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn.Name = "IsChangedDataGridViewCheckBoxColumn"
        Me.IsChangedDataGridViewCheckBoxColumn.Visible = False
        '
        'OriginalValuesDataGridViewTextBoxColumn
        '
        Me.OriginalValuesDataGridViewTextBoxColumn.DataPropertyName = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn.HeaderText = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn.Name = "OriginalValuesDataGridViewTextBoxColumn"
        Me.OriginalValuesDataGridViewTextBoxColumn.Visible = False
        '
        'LocalModifiedDtDataGridViewTextBoxColumn
        '
        Me.LocalModifiedDtDataGridViewTextBoxColumn.DataPropertyName = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.HeaderText = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.Name = "LocalModifiedDtDataGridViewTextBoxColumn"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.Visible = False
        '
        'LocalInsertDtDataGridViewTextBoxColumn
        '
        Me.LocalInsertDtDataGridViewTextBoxColumn.DataPropertyName = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn.HeaderText = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn.Name = "LocalInsertDtDataGridViewTextBoxColumn"
        Me.LocalInsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifiedUserNameDataGridViewTextBoxColumn
        '
        Me.ModifiedUserNameDataGridViewTextBoxColumn.DataPropertyName = "ModifiedUserName"
        Me.ModifiedUserNameDataGridViewTextBoxColumn.HeaderText = "ModifiedUserName"
        Me.ModifiedUserNameDataGridViewTextBoxColumn.Name = "ModifiedUserNameDataGridViewTextBoxColumn"
        Me.ModifiedUserNameDataGridViewTextBoxColumn.Visible = False
        '
        'ModifiedDateDataGridViewTextBoxColumn
        '
        Me.ModifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn.HeaderText = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn.Name = "ModifiedDateDataGridViewTextBoxColumn"
        Me.ModifiedDateDataGridViewTextBoxColumn.Visible = False
        '
        'OPLAClinicEBTCardInventoryShipRec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.ClientSize = New System.Drawing.Size(1088, 757)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.lblVerifiedByValue)
        Me.Controls.Add(Me.lblUpdatedByValue)
        Me.Controls.Add(Me.rdoReceivedAndVerified)
        Me.Controls.Add(Me.dtmReceivedDate)
        Me.Controls.Add(Me.lblClinicValue)
        Me.Controls.Add(Me.lblLocalAgencyValue)
        Me.Controls.Add(Me.lblQtyShippedValue)
        Me.Controls.Add(Me.lblShipmentBeginCardValue)
        Me.Controls.Add(Me.lblReceivedDate)
        Me.Controls.Add(Me.lblUpdatedBy)
        Me.Controls.Add(Me.lblVerifiedBy)
        Me.Controls.Add(Me.lblClinic)
        Me.Controls.Add(Me.lblLocalAgency)
        Me.Controls.Add(Me.lblQtyShipped)
        Me.Controls.Add(Me.lblShipmentBeginCardNumber)
        Me.Controls.Add(Me.rdoReceivedNotVerified)
        Me.Controls.Add(Me.rdoShippedNotReceived)
        Me.Controls.Add(Me.WicPanel1)
        Me.Controls.Add(Me.lblReceivingDetails)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdReceivingDetails)
        Me.HeaderText = "Shipment Receiving"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/LA_Clinic_EBT_Card_Inventory_Shipment_Receiving_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.MinimumSize = New System.Drawing.Size(1088, 757)
        Me.Name = "OPLAClinicEBTCardInventoryShipRec"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grdReceivingDetails, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.lblReceivingDetails, 0)
        Me.Controls.SetChildIndex(Me.WicPanel1, 0)
        Me.Controls.SetChildIndex(Me.rdoShippedNotReceived, 0)
        Me.Controls.SetChildIndex(Me.rdoReceivedNotVerified, 0)
        Me.Controls.SetChildIndex(Me.lblShipmentBeginCardNumber, 0)
        Me.Controls.SetChildIndex(Me.lblQtyShipped, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.lblClinic, 0)
        Me.Controls.SetChildIndex(Me.lblVerifiedBy, 0)
        Me.Controls.SetChildIndex(Me.lblUpdatedBy, 0)
        Me.Controls.SetChildIndex(Me.lblReceivedDate, 0)
        Me.Controls.SetChildIndex(Me.lblShipmentBeginCardValue, 0)
        Me.Controls.SetChildIndex(Me.lblQtyShippedValue, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgencyValue, 0)
        Me.Controls.SetChildIndex(Me.lblClinicValue, 0)
        Me.Controls.SetChildIndex(Me.dtmReceivedDate, 0)
        Me.Controls.SetChildIndex(Me.rdoReceivedAndVerified, 0)
        Me.Controls.SetChildIndex(Me.lblUpdatedByValue, 0)
        Me.Controls.SetChildIndex(Me.lblVerifiedByValue, 0)
        Me.Controls.SetChildIndex(Me.btnVerify, 0)
        CType(Me.grdReceivingDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsNotReceivedReason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsShipmentDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsShipments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoReceivedNotVerified As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShippedNotReceived As System.Windows.Forms.RadioButton
    Friend WithEvents WicPanel1 As TALMEBEX.Infrastructure.Control.WICPanel
    Friend WithEvents lblReceivingDetails As System.Windows.Forms.Label
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents grdReceivingDetails As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents dtmReceivedDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblClinicValue As System.Windows.Forms.Label
    Friend WithEvents lblLocalAgencyValue As System.Windows.Forms.Label
    Friend WithEvents lblQtyShippedValue As System.Windows.Forms.Label
    Friend WithEvents lblShipmentBeginCardValue As System.Windows.Forms.Label
    Friend WithEvents lblReceivedDate As System.Windows.Forms.Label
    Friend WithEvents lblUpdatedBy As System.Windows.Forms.Label
    Friend WithEvents lblVerifiedBy As System.Windows.Forms.Label
    Friend WithEvents lblClinic As System.Windows.Forms.Label
    Friend WithEvents lblLocalAgency As System.Windows.Forms.Label
    Friend WithEvents lblQtyShipped As System.Windows.Forms.Label
    Friend WithEvents lblShipmentBeginCardNumber As System.Windows.Forms.Label
    Friend WithEvents rdoReceivedAndVerified As System.Windows.Forms.RadioButton
    Friend WithEvents lblUpdatedByValue As System.Windows.Forms.Label
    Friend WithEvents lblVerifiedByValue As System.Windows.Forms.Label
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents bsShipments As System.Windows.Forms.BindingSource
    Friend WithEvents bsShipmentDetail As System.Windows.Forms.BindingSource
    Friend WithEvents bsNotReceivedReason As System.Windows.Forms.BindingSource
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents colViewIcon As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colBeginCardNumber As TALMEBEX.Infrastructure.Control.DataGridViewOnlineEBTPANEntryColumn
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEndCardNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReceived As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colNotRecdReason As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colExplanation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ESSSIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BeginCardNrDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReceivedInDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NotReceivedReasonCdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ExplanationDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QuantityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsNewDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsChangedDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents OriginalValuesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalModifiedDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalInsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedUserNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
