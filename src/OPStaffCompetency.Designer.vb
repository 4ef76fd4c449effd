<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPStaffCompetency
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
        Dim DataGridViewCellStyle132 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle133 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle134 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle135 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle136 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle137 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle138 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle139 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle140 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle141 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle134 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle135 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle136 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle137 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle138 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblStaffType = New System.Windows.Forms.Label()
        Me.cboUserId = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.lblCompetencyTracking = New System.Windows.Forms.Label()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.grdCompetencyTracking = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.colStaffType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSkill = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.bsSkills = New System.Windows.Forms.BindingSource(Me.components)
        Me.colLevel = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.bsLevel = New System.Windows.Forms.BindingSource(Me.components)
        Me.colDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn()
        Me.colDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUpdatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompetencyIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompetencyLevelCdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompetencyTrackingDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DayNrDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.bsStaffCompetencyTracking = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblStaffTypeValue = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender()
        Me.lblStaffTypeCd = New System.Windows.Forms.Label()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        CType(Me.grdCompetencyTracking, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSkills, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsStaffCompetencyTracking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'extBase
        '
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.StringValue)
        '
        'lblStaffType
        '
        Me.lblStaffType.Location = New System.Drawing.Point(234, 79)
        Me.lblStaffType.Name = "lblStaffType"
        Me.extBase.SetRequired(Me.lblStaffType, False)
        Me.lblStaffType.Size = New System.Drawing.Size(62, 13)
        Me.lblStaffType.TabIndex = 92
        Me.lblStaffType.Text = "Staff Type:"
        Me.lblStaffType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboUserId
        '
        Me.cboUserId.AllowNull = False
        Me.cboUserId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserId.DropDownWidth = 200
        Me.cboUserId.FormattingEnabled = True
        Me.cboUserId.Location = New System.Drawing.Point(304, 43)
        Me.cboUserId.MyActiveList = Nothing
        Me.cboUserId.MyList = Nothing
        Me.cboUserId.Name = "cboUserId"
        Me.cboUserId.ReadOnly = False
        Me.cboUserId.Size = New System.Drawing.Size(240, 21)
        Me.cboUserId.TabIndex = 91
        Me.cboUserId.Type = TALMEBEX.Infrastructure.Control.AcceptedType.StringValue
        '
        'lblUserID
        '
        Me.lblUserID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserID.Location = New System.Drawing.Point(212, 46)
        Me.lblUserID.Name = "lblUserID"
        Me.extBase.SetRequired(Me.lblUserID, False)
        Me.lblUserID.Size = New System.Drawing.Size(85, 13)
        Me.lblUserID.TabIndex = 90
        Me.lblUserID.Text = "Filter By User ID"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCompetencyTracking
        '
        Me.lblCompetencyTracking.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblCompetencyTracking.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompetencyTracking.Location = New System.Drawing.Point(107, 122)
        Me.lblCompetencyTracking.Name = "lblCompetencyTracking"
        Me.extBase.SetRequired(Me.lblCompetencyTracking, False)
        Me.lblCompetencyTracking.Size = New System.Drawing.Size(671, 13)
        Me.lblCompetencyTracking.TabIndex = 89
        Me.lblCompetencyTracking.Text = "Competency Tracking"
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(13, 150)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(85, 23)
        Me.btnRemoveRow.TabIndex = 88
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(13, 121)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(85, 23)
        Me.btnAddRow.TabIndex = 87
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'grdCompetencyTracking
        '
        Me.grdCompetencyTracking.AddRowButton = Nothing
        Me.grdCompetencyTracking.AllowUserToAddRows = False
        Me.grdCompetencyTracking.AllowUserToDeleteRows = False
        Me.grdCompetencyTracking.AllowUserToResizeColumns = False
        Me.grdCompetencyTracking.AllowUserToResizeRows = False
        DataGridViewCellStyle132.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle132.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdCompetencyTracking.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle132
        Me.grdCompetencyTracking.AutoGenerateColumns = False
        Me.grdCompetencyTracking.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdCompetencyTracking.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdCompetencyTracking.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle133.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle133.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle133.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle133.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle133.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdCompetencyTracking.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle133
        Me.grdCompetencyTracking.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCompetencyTracking.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colStaffType, Me.colSkill, Me.colLevel, Me.colDate, Me.colDay, Me.colUpdatedBy, Me.IDDataGridViewTextBoxColumn, Me.StfpIDDataGridViewTextBoxColumn, Me.CompetencyIDDataGridViewTextBoxColumn, Me.CompetencyLevelCdDataGridViewTextBoxColumn, Me.CompetencyTrackingDtDataGridViewTextBoxColumn, Me.DayNrDataGridViewTextBoxColumn, Me.InsertStfpIDDataGridViewTextBoxColumn, Me.InsertDtDataGridViewTextBoxColumn, Me.ModifyStfpIDDataGridViewTextBoxColumn, Me.ModifyDtDataGridViewTextBoxColumn, Me.IsNewDataGridViewCheckBoxColumn, Me.IsChangedDataGridViewCheckBoxColumn, Me.OriginalValuesDataGridViewTextBoxColumn, Me.LocalModifiedDtDataGridViewTextBoxColumn, Me.LocalInsertDtDataGridViewTextBoxColumn, Me.ModifiedUserNameDataGridViewTextBoxColumn, Me.ModifiedDateDataGridViewTextBoxColumn})
        Me.grdCompetencyTracking.DataSource = Me.bsStaffCompetencyTracking
        DataGridViewCellStyle134.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle134.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle134.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle134.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle134.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle134.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle134.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdCompetencyTracking.DefaultCellStyle = DataGridViewCellStyle134
        Me.grdCompetencyTracking.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdCompetencyTracking.EnableHeadersVisualStyles = False
        Me.grdCompetencyTracking.GridColor = System.Drawing.SystemColors.Control
        Me.grdCompetencyTracking.Location = New System.Drawing.Point(107, 135)
        Me.grdCompetencyTracking.MultiSelect = False
        Me.grdCompetencyTracking.Name = "grdCompetencyTracking"
        Me.grdCompetencyTracking.RemoveRowButton = Nothing
        Me.grdCompetencyTracking.RowEditing = -1
        Me.grdCompetencyTracking.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle135.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle135.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle135.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdCompetencyTracking.RowHeadersDefaultCellStyle = DataGridViewCellStyle135
        Me.grdCompetencyTracking.RowHeadersWidth = 21
        Me.grdCompetencyTracking.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle136.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle136.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle136.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle136.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle136.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdCompetencyTracking.RowsDefaultCellStyle = DataGridViewCellStyle136
        Me.grdCompetencyTracking.RowValid = True
        Me.grdCompetencyTracking.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdCompetencyTracking.Size = New System.Drawing.Size(671, 298)
        Me.grdCompetencyTracking.TabIndex = 86
        '
        'colStaffType
        '
        Me.colStaffType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colStaffType.DataPropertyName = "StaffType"
        DataGridViewCellStyle137.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.colStaffType.DefaultCellStyle = DataGridViewCellStyle137
        Me.colStaffType.Frozen = True
        Me.colStaffType.HeaderText = "Staff Type"
        Me.colStaffType.MinimumWidth = 20
        Me.colStaffType.Name = "colStaffType"
        Me.colStaffType.ReadOnly = True
        Me.colStaffType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStaffType.Width = 150
        '
        'colSkill
        '
        Me.colSkill.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colSkill.DataPropertyName = "Skills"
        Me.colSkill.DataSource = Me.bsSkills
        Me.colSkill.DisplayMember = "Title"
        Me.colSkill.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colSkill.DropDownWidth = 150
        Me.colSkill.FillWeight = 10.0!
        Me.colSkill.HeaderText = "Skill"
        Me.colSkill.Name = "colSkill"
        Me.colSkill.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSkill.ValueMember = "Title"
        Me.colSkill.Width = 150
        '
        'bsSkills
        '
        Me.bsSkills.DataMember = "cCompetencyTypeList"
        Me.bsSkills.DataSource = GetType(TALMEBEX.OperationController.Interface.BusinessEntities.cStaffSetupDatasetEntity)
        '
        'colLevel
        '
        Me.colLevel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colLevel.DataPropertyName = "CompetencyLevelCd"
        Me.colLevel.DataSource = Me.bsLevel
        DataGridViewCellStyle138.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.colLevel.DefaultCellStyle = DataGridViewCellStyle138
        Me.colLevel.DisplayMember = "LongDc"
        Me.colLevel.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colLevel.DropDownWidth = 80
        Me.colLevel.FillWeight = 74.49522!
        Me.colLevel.HeaderText = "Level"
        Me.colLevel.Name = "colLevel"
        Me.colLevel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colLevel.ValueMember = "AssignedCd"
        Me.colLevel.Width = 80
        '
        'bsLevel
        '
        Me.bsLevel.DataMember = "cCodeList"
        Me.bsLevel.DataSource = GetType(TALMEBEX.CodeController.Interface.BusinessEntities.cCodeType)
        '
        'colDate
        '
        Me.colDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateBinding
        Me.colDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDate.CanBeNull = True
        Me.colDate.CustomFormat = "MM/dd/yyyy"
        Me.colDate.DataPropertyName = "CompetencyTrackingDt"
        Me.colDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.THE_REST
        DataGridViewCellStyle139.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colDate.DefaultCellStyle = DataGridViewCellStyle139
        Me.colDate.FillWeight = 55.0!
        Me.colDate.HeaderText = "Date"
        Me.colDate.Name = "colDate"
        Me.colDate.UseUTC = False
        Me.colDate.Width = 80
        '
        'colDay
        '
        Me.colDay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDay.DataPropertyName = "DayNr"
        DataGridViewCellStyle140.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.colDay.DefaultCellStyle = DataGridViewCellStyle140
        Me.colDay.FillWeight = 35.0!
        Me.colDay.HeaderText = "Day #"
        Me.colDay.MaxInputLength = 4
        Me.colDay.Name = "colDay"
        Me.colDay.Width = 50
        '
        'colUpdatedBy
        '
        Me.colUpdatedBy.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colUpdatedBy.DataPropertyName = "updateBy"
        DataGridViewCellStyle141.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.colUpdatedBy.DefaultCellStyle = DataGridViewCellStyle141
        Me.colUpdatedBy.HeaderText = "Updated By"
        Me.colUpdatedBy.MinimumWidth = 50
        Me.colUpdatedBy.Name = "colUpdatedBy"
        Me.colUpdatedBy.ReadOnly = True
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'StfpIDDataGridViewTextBoxColumn
        '
        Me.StfpIDDataGridViewTextBoxColumn.DataPropertyName = "Stfp_ID"
        Me.StfpIDDataGridViewTextBoxColumn.HeaderText = "Stfp_ID"
        Me.StfpIDDataGridViewTextBoxColumn.Name = "StfpIDDataGridViewTextBoxColumn"
        Me.StfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'CompetencyIDDataGridViewTextBoxColumn
        '
        Me.CompetencyIDDataGridViewTextBoxColumn.DataPropertyName = "Competency_ID"
        Me.CompetencyIDDataGridViewTextBoxColumn.HeaderText = "Competency_ID"
        Me.CompetencyIDDataGridViewTextBoxColumn.Name = "CompetencyIDDataGridViewTextBoxColumn"
        Me.CompetencyIDDataGridViewTextBoxColumn.Visible = False
        '
        'CompetencyLevelCdDataGridViewTextBoxColumn
        '
        Me.CompetencyLevelCdDataGridViewTextBoxColumn.DataPropertyName = "CompetencyLevelCd"
        Me.CompetencyLevelCdDataGridViewTextBoxColumn.HeaderText = "CompetencyLevelCd"
        Me.CompetencyLevelCdDataGridViewTextBoxColumn.Name = "CompetencyLevelCdDataGridViewTextBoxColumn"
        Me.CompetencyLevelCdDataGridViewTextBoxColumn.Visible = False
        '
        'CompetencyTrackingDtDataGridViewTextBoxColumn
        '
        Me.CompetencyTrackingDtDataGridViewTextBoxColumn.DataPropertyName = "CompetencyTrackingDt"
        Me.CompetencyTrackingDtDataGridViewTextBoxColumn.HeaderText = "CompetencyTrackingDt"
        Me.CompetencyTrackingDtDataGridViewTextBoxColumn.Name = "CompetencyTrackingDtDataGridViewTextBoxColumn"
        Me.CompetencyTrackingDtDataGridViewTextBoxColumn.Visible = False
        '
        'DayNrDataGridViewTextBoxColumn
        '
        Me.DayNrDataGridViewTextBoxColumn.DataPropertyName = "DayNr"
        Me.DayNrDataGridViewTextBoxColumn.HeaderText = "DayNr"
        Me.DayNrDataGridViewTextBoxColumn.Name = "DayNrDataGridViewTextBoxColumn"
        Me.DayNrDataGridViewTextBoxColumn.Visible = False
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
        'bsStaffCompetencyTracking
        '
        Me.bsStaffCompetencyTracking.DataMember = "cFilteredStaffCompetencyList"
        Me.bsStaffCompetencyTracking.DataSource = GetType(TALMEBEX.Staff.Interface.BusinessEntities.cStaffDataSetEntity)
        Me.bsStaffCompetencyTracking.Sort = ""
        '
        'lblStaffTypeValue
        '
        Me.lblStaffTypeValue.AutoSize = True
        Me.lblStaffTypeValue.Location = New System.Drawing.Point(301, 78)
        Me.lblStaffTypeValue.Name = "lblStaffTypeValue"
        Me.extBase.SetRequired(Me.lblStaffTypeValue, False)
        Me.lblStaffTypeValue.Size = New System.Drawing.Size(0, 13)
        Me.lblStaffTypeValue.TabIndex = 93
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(13, 43)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(85, 23)
        Me.btnPrint.TabIndex = 94
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'lblStaffTypeCd
        '
        Me.lblStaffTypeCd.AutoSize = True
        Me.lblStaffTypeCd.Location = New System.Drawing.Point(297, 79)
        Me.lblStaffTypeCd.Name = "lblStaffTypeCd"
        Me.extBase.SetRequired(Me.lblStaffTypeCd, False)
        Me.lblStaffTypeCd.Size = New System.Drawing.Size(0, 13)
        Me.lblStaffTypeCd.TabIndex = 402
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'OPStaffCompetency
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.lblStaffTypeCd)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.lblStaffTypeValue)
        Me.Controls.Add(Me.lblStaffType)
        Me.Controls.Add(Me.cboUserId)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.lblCompetencyTracking)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdCompetencyTracking)
        Me.HeaderText = "Staff Competency"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/Staff_Competency_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPStaffCompetency"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Staff Competency Supervisor - Is this clinic only?"
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grdCompetencyTracking, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.lblCompetencyTracking, 0)
        Me.Controls.SetChildIndex(Me.lblUserID, 0)
        Me.Controls.SetChildIndex(Me.cboUserId, 0)
        Me.Controls.SetChildIndex(Me.lblStaffType, 0)
        Me.Controls.SetChildIndex(Me.lblStaffTypeValue, 0)
        Me.Controls.SetChildIndex(Me.btnPrint, 0)
        Me.Controls.SetChildIndex(Me.lblStaffTypeCd, 0)
        CType(Me.grdCompetencyTracking, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSkills, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsStaffCompetencyTracking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblStaffType As System.Windows.Forms.Label
    Friend WithEvents cboUserId As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents lblCompetencyTracking As System.Windows.Forms.Label
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents grdCompetencyTracking As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents lblStaffTypeValue As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents bsStaffCompetencyTracking As System.Windows.Forms.BindingSource
    Friend WithEvents bsLevel As System.Windows.Forms.BindingSource
    Friend WithEvents lblStaffTypeCd As System.Windows.Forms.Label
    Friend WithEvents bsSkills As System.Windows.Forms.BindingSource
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents colStaffType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSkill As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colLevel As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUpdatedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompetencyIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompetencyLevelCdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompetencyTrackingDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DayNrDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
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
