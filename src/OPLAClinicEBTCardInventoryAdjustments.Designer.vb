<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPLAClinicEBTCardInventoryAdjustments
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Form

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblInventoryAdjustmentTransactions = New System.Windows.Forms.Label()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.grdInventoryAdjustment = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.bsAdjustments = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblLocalAgency = New System.Windows.Forms.Label()
        Me.cboLocalAgency = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.colViewSelection = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colBeginCardNumber = New TALMEBEX.Infrastructure.Control.DataGridViewOnlineEBTPANEntryColumn()
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEndCardNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAdjustmentDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn()
        Me.colReason = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colExplanation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BeginCardNumberDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EndCardNumberDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QuantityDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LAClinicNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LAIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClnIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdjustmentDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdjustmentQtyDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BeginCardNrDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdjustmentReasonCdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExplanationDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsNewDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IsChangedDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.OriginalValuesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalModifiedDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalInsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedUserNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdInventoryAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsAdjustments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.NotSet)
        '
        'lblInventoryAdjustmentTransactions
        '
        Me.lblInventoryAdjustmentTransactions.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblInventoryAdjustmentTransactions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventoryAdjustmentTransactions.Location = New System.Drawing.Point(127, 108)
        Me.lblInventoryAdjustmentTransactions.Name = "lblInventoryAdjustmentTransactions"
        Me.extBase.SetNeverResize(Me.lblInventoryAdjustmentTransactions, False)
        Me.extBase.SetRequired(Me.lblInventoryAdjustmentTransactions, False)
        Me.lblInventoryAdjustmentTransactions.Size = New System.Drawing.Size(926, 16)
        Me.lblInventoryAdjustmentTransactions.TabIndex = 81
        Me.lblInventoryAdjustmentTransactions.Text = "Inventory Adjustment Transactions"
        Me.lblInventoryAdjustmentTransactions.UseMnemonic = False
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(15, 144)
        Me.btnRemoveRow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(99, 28)
        Me.btnRemoveRow.TabIndex = 80
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(15, 108)
        Me.btnAddRow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(99, 28)
        Me.btnAddRow.TabIndex = 79
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'grdInventoryAdjustment
        '
        Me.grdInventoryAdjustment.AddRowButton = Nothing
        Me.grdInventoryAdjustment.AllowUserToAddRows = False
        Me.grdInventoryAdjustment.AllowUserToDeleteRows = False
        Me.grdInventoryAdjustment.AllowUserToResizeColumns = False
        Me.grdInventoryAdjustment.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdInventoryAdjustment.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdInventoryAdjustment.AutoGenerateColumns = False
        Me.grdInventoryAdjustment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdInventoryAdjustment.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdInventoryAdjustment.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdInventoryAdjustment.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdInventoryAdjustment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInventoryAdjustment.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colViewSelection, Me.colBeginCardNumber, Me.colQuantity, Me.colEndCardNumber, Me.colAdjustmentDate, Me.colReason, Me.colExplanation, Me.BeginCardNumberDataGridViewTextBoxColumn, Me.EndCardNumberDataGridViewTextBoxColumn, Me.QuantityDataGridViewTextBoxColumn, Me.LAClinicNameDataGridViewTextBoxColumn, Me.IDDataGridViewTextBoxColumn, Me.LAIDDataGridViewTextBoxColumn, Me.ClnIDDataGridViewTextBoxColumn, Me.AdjustmentDtDataGridViewTextBoxColumn, Me.AdjustmentQtyDataGridViewTextBoxColumn, Me.BeginCardNrDataGridViewTextBoxColumn, Me.AdjustmentReasonCdDataGridViewTextBoxColumn, Me.ExplanationDataGridViewTextBoxColumn, Me.InsertStfpIDDataGridViewTextBoxColumn, Me.InsertDtDataGridViewTextBoxColumn, Me.ModifyStfpIDDataGridViewTextBoxColumn, Me.ModifyDtDataGridViewTextBoxColumn, Me.IsNewDataGridViewCheckBoxColumn, Me.IsChangedDataGridViewCheckBoxColumn, Me.OriginalValuesDataGridViewTextBoxColumn, Me.LocalModifiedDtDataGridViewTextBoxColumn, Me.LocalInsertDtDataGridViewTextBoxColumn, Me.ModifiedUserNameDataGridViewTextBoxColumn, Me.ModifiedDateDataGridViewTextBoxColumn})
        Me.grdInventoryAdjustment.DataSource = Me.bsAdjustments
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdInventoryAdjustment.DefaultCellStyle = DataGridViewCellStyle5
        Me.grdInventoryAdjustment.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdInventoryAdjustment.EnableHeadersVisualStyles = False
        Me.grdInventoryAdjustment.GridColor = System.Drawing.SystemColors.Control
        Me.grdInventoryAdjustment.Location = New System.Drawing.Point(127, 124)
        Me.grdInventoryAdjustment.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grdInventoryAdjustment.MultiSelect = False
        Me.grdInventoryAdjustment.Name = "grdInventoryAdjustment"
        Me.grdInventoryAdjustment.RemoveRowButton = Nothing
        Me.grdInventoryAdjustment.RowEditing = -1
        Me.grdInventoryAdjustment.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdInventoryAdjustment.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdInventoryAdjustment.RowHeadersWidth = 21
        Me.grdInventoryAdjustment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdInventoryAdjustment.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.grdInventoryAdjustment.RowTemplate.Height = 24
        Me.grdInventoryAdjustment.RowValid = True
        Me.grdInventoryAdjustment.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdInventoryAdjustment.Size = New System.Drawing.Size(926, 469)
        Me.grdInventoryAdjustment.TabIndex = 78
        '
        'bsAdjustments
        '
        Me.bsAdjustments.DataMember = "cFilteredAdjustmentList"
        '
        'lblLocalAgency
        '
        Me.lblLocalAgency.AutoSize = True
        Me.lblLocalAgency.Location = New System.Drawing.Point(213, 50)
        Me.lblLocalAgency.Name = "lblLocalAgency"
        Me.extBase.SetNeverResize(Me.lblLocalAgency, False)
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.lblLocalAgency.Size = New System.Drawing.Size(66, 17)
        Me.lblLocalAgency.TabIndex = 82
        Me.lblLocalAgency.Text = "LA / Clinic"
        Me.lblLocalAgency.UseMnemonic = False
        '
        'cboLocalAgency
        '
        Me.cboLocalAgency.AllowNull = False
        Me.cboLocalAgency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalAgency.FormattingEnabled = True
        Me.cboLocalAgency.Location = New System.Drawing.Point(282, 47)
        Me.cboLocalAgency.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboLocalAgency.MyActiveList = Nothing
        Me.cboLocalAgency.MyList = Nothing
        Me.cboLocalAgency.Name = "cboLocalAgency"
        Me.cboLocalAgency.ReadOnly = False
        Me.cboLocalAgency.Size = New System.Drawing.Size(409, 24)
        Me.cboLocalAgency.TabIndex = 83
        Me.cboLocalAgency.Type = TALMEBEX.Infrastructure.Control.AcceptedType.NotSet
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'colViewSelection
        '
        Me.colViewSelection.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colViewSelection.FillWeight = 142.132!
        Me.colViewSelection.Frozen = True
        Me.colViewSelection.HeaderText = ""
        Me.colViewSelection.Image = My.Resources.Resources.smartcard
        Me.colViewSelection.Name = "colViewSelection"
        Me.colViewSelection.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colViewSelection.Width = 40
        '
        'colBeginCardNumber
        '
        Me.colBeginCardNumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colBeginCardNumber.DataPropertyName = "BeginCardNumber"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colBeginCardNumber.DefaultCellStyle = DataGridViewCellStyle7
        Me.colBeginCardNumber.HeaderText = "Begin PAN"
        Me.colBeginCardNumber.Name = "colBeginCardNumber"
        Me.colBeginCardNumber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colBeginCardNumber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colBeginCardNumber.Width = 120
        '
        'colQuantity
        '
        Me.colQuantity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colQuantity.DataPropertyName = "Quantity"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colQuantity.DefaultCellStyle = DataGridViewCellStyle8
        Me.colQuantity.HeaderText = "Quantity"
        Me.colQuantity.MaxInputLength = 4
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Width = 80
        '
        'colEndCardNumber
        '
        Me.colEndCardNumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colEndCardNumber.DataPropertyName = "EndCardNumber"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colEndCardNumber.DefaultCellStyle = DataGridViewCellStyle9
        Me.colEndCardNumber.HeaderText = "End PAN"
        Me.colEndCardNumber.MaxInputLength = 20
        Me.colEndCardNumber.Name = "colEndCardNumber"
        Me.colEndCardNumber.Width = 120
        '
        'colAdjustmentDate
        '
        Me.colAdjustmentDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colAdjustmentDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Internal
        Me.colAdjustmentDate.CanBeNull = True
        Me.colAdjustmentDate.CustomFormat = "MM/dd/yyyy"
        Me.colAdjustmentDate.DataPropertyName = "AdjustmentDt"
        Me.colAdjustmentDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.Normal
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colAdjustmentDate.DefaultCellStyle = DataGridViewCellStyle3
        Me.colAdjustmentDate.HeaderText = "Adjust Date"
        Me.colAdjustmentDate.Name = "colAdjustmentDate"
        Me.colAdjustmentDate.UseUTC = False
        Me.colAdjustmentDate.Width = 120
        '
        'colReason
        '
        Me.colReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colReason.DataPropertyName = "AdjustmentReasonCd"
        Me.colReason.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colReason.HeaderText = "Reason"
        Me.colReason.Name = "colReason"
        Me.colReason.Width = 80
        '
        'colExplanation
        '
        Me.colExplanation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colExplanation.DataPropertyName = "Explanation"
        Me.colExplanation.HeaderText = "Explanation"
        Me.colExplanation.MaxInputLength = 50
        Me.colExplanation.MinimumWidth = 50
        Me.colExplanation.Name = "colExplanation"
        '
        'BeginCardNumberDataGridViewTextBoxColumn
        '
        Me.BeginCardNumberDataGridViewTextBoxColumn.DataPropertyName = "BeginCardNumber"
        Me.BeginCardNumberDataGridViewTextBoxColumn.HeaderText = "BeginCardNumber"
        Me.BeginCardNumberDataGridViewTextBoxColumn.Name = "BeginCardNumberDataGridViewTextBoxColumn"
        Me.BeginCardNumberDataGridViewTextBoxColumn.Visible = False
        '
        'EndCardNumberDataGridViewTextBoxColumn
        '
        Me.EndCardNumberDataGridViewTextBoxColumn.DataPropertyName = "EndCardNumber"
        Me.EndCardNumberDataGridViewTextBoxColumn.HeaderText = "EndCardNumber"
        Me.EndCardNumberDataGridViewTextBoxColumn.Name = "EndCardNumberDataGridViewTextBoxColumn"
        Me.EndCardNumberDataGridViewTextBoxColumn.Visible = False
        '
        'QuantityDataGridViewTextBoxColumn
        '
        Me.QuantityDataGridViewTextBoxColumn.DataPropertyName = "Quantity"
        Me.QuantityDataGridViewTextBoxColumn.HeaderText = "Quantity"
        Me.QuantityDataGridViewTextBoxColumn.Name = "QuantityDataGridViewTextBoxColumn"
        Me.QuantityDataGridViewTextBoxColumn.Visible = False
        '
        'LAClinicNameDataGridViewTextBoxColumn
        '
        Me.LAClinicNameDataGridViewTextBoxColumn.DataPropertyName = "LAClinicName"
        Me.LAClinicNameDataGridViewTextBoxColumn.HeaderText = "LAClinicName"
        Me.LAClinicNameDataGridViewTextBoxColumn.Name = "LAClinicNameDataGridViewTextBoxColumn"
        Me.LAClinicNameDataGridViewTextBoxColumn.Visible = False
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'LAIDDataGridViewTextBoxColumn
        '
        Me.LAIDDataGridViewTextBoxColumn.DataPropertyName = "LA_ID"
        Me.LAIDDataGridViewTextBoxColumn.HeaderText = "LA_ID"
        Me.LAIDDataGridViewTextBoxColumn.Name = "LAIDDataGridViewTextBoxColumn"
        Me.LAIDDataGridViewTextBoxColumn.Visible = False
        '
        'ClnIDDataGridViewTextBoxColumn
        '
        Me.ClnIDDataGridViewTextBoxColumn.DataPropertyName = "Cln_ID"
        Me.ClnIDDataGridViewTextBoxColumn.HeaderText = "Cln_ID"
        Me.ClnIDDataGridViewTextBoxColumn.Name = "ClnIDDataGridViewTextBoxColumn"
        Me.ClnIDDataGridViewTextBoxColumn.Visible = False
        '
        'AdjustmentDtDataGridViewTextBoxColumn
        '
        Me.AdjustmentDtDataGridViewTextBoxColumn.DataPropertyName = "AdjustmentDt"
        Me.AdjustmentDtDataGridViewTextBoxColumn.HeaderText = "AdjustmentDt"
        Me.AdjustmentDtDataGridViewTextBoxColumn.Name = "AdjustmentDtDataGridViewTextBoxColumn"
        Me.AdjustmentDtDataGridViewTextBoxColumn.Visible = False
        '
        'AdjustmentQtyDataGridViewTextBoxColumn
        '
        Me.AdjustmentQtyDataGridViewTextBoxColumn.DataPropertyName = "AdjustmentQty"
        Me.AdjustmentQtyDataGridViewTextBoxColumn.HeaderText = "AdjustmentQty"
        Me.AdjustmentQtyDataGridViewTextBoxColumn.Name = "AdjustmentQtyDataGridViewTextBoxColumn"
        Me.AdjustmentQtyDataGridViewTextBoxColumn.Visible = False
        '
        'BeginCardNrDataGridViewTextBoxColumn
        '
        Me.BeginCardNrDataGridViewTextBoxColumn.DataPropertyName = "BeginCardNr"
        Me.BeginCardNrDataGridViewTextBoxColumn.HeaderText = "BeginCardNr"
        Me.BeginCardNrDataGridViewTextBoxColumn.Name = "BeginCardNrDataGridViewTextBoxColumn"
        Me.BeginCardNrDataGridViewTextBoxColumn.Visible = False
        '
        'AdjustmentReasonCdDataGridViewTextBoxColumn
        '
        Me.AdjustmentReasonCdDataGridViewTextBoxColumn.DataPropertyName = "AdjustmentReasonCd"
        Me.AdjustmentReasonCdDataGridViewTextBoxColumn.HeaderText = "AdjustmentReasonCd"
        Me.AdjustmentReasonCdDataGridViewTextBoxColumn.Name = "AdjustmentReasonCdDataGridViewTextBoxColumn"
        Me.AdjustmentReasonCdDataGridViewTextBoxColumn.Visible = False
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
        'OPLAClinicEBTCardInventoryAdjustments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.ClientSize = New System.Drawing.Size(933, 615)
        Me.Controls.Add(Me.cboLocalAgency)
        Me.Controls.Add(Me.lblLocalAgency)
        Me.Controls.Add(Me.lblInventoryAdjustmentTransactions)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdInventoryAdjustment)
        Me.HeaderText = "Adjustments"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/LA_Clinic_EBT_Card_Inventory_Adjustments_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(933, 615)
        Me.Name = "OPLAClinicEBTCardInventoryAdjustments"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grdInventoryAdjustment, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.lblInventoryAdjustmentTransactions, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.cboLocalAgency, 0)
        CType(Me.grdInventoryAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsAdjustments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInventoryAdjustmentTransactions As System.Windows.Forms.Label
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents grdInventoryAdjustment As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents lblLocalAgency As System.Windows.Forms.Label
    Friend WithEvents cboLocalAgency As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents bsAdjustments As System.Windows.Forms.BindingSource
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents colViewSelection As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colBeginCardNumber As TALMEBEX.Infrastructure.Control.DataGridViewOnlineEBTPANEntryColumn
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEndCardNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAdjustmentDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colReason As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colExplanation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BeginCardNumberDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EndCardNumberDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QuantityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LAClinicNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LAIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClnIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AdjustmentDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AdjustmentQtyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BeginCardNrDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AdjustmentReasonCdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ExplanationDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsNewDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsChangedDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents OriginalValuesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalModifiedDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalInsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedUserNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
