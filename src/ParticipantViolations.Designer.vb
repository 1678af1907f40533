<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParticipantViolations
    Inherits ClinicServicesDataModule.BaseClass_ParticipantHeader_Navigator_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim dataGridViewCellStyle75 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle73 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle74 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle76 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle78 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle77 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle80 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle79 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle67 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle71 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle72 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle70 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle69 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.grdViolations = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.colViolationDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
        Me.colViolationType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colDetails = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.bsViolations = New System.Windows.Forms.BindingSource(Me.components)
        Me.grdSanctions = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.bsSanctions = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpPrintingOptions = New System.Windows.Forms.GroupBox
        Me.dtmEndDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.dtmStartDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.chkNoticeofProgramViolation = New System.Windows.Forms.CheckBox
        Me.chkNoticeDisqualilfication = New System.Windows.Forms.CheckBox
        Me.lblDateRange = New System.Windows.Forms.Label
        Me.lblSelectNotice = New System.Windows.Forms.Label
        Me.chkReturnLocalAgency = New System.Windows.Forms.CheckBox
        Me.btnPrint = New System.Windows.Forms.Button
        Me.bsBenefitRestriction = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkFoodBenefits = New System.Windows.Forms.CheckBox
        Me.lblComments = New System.Windows.Forms.Label
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.lblViolations = New System.Windows.Forms.Label
        Me.lblSanctions = New System.Windows.Forms.Label
        Me.btnViolationsAddRow = New System.Windows.Forms.Button
        Me.btnViolationsRemoveRow = New System.Windows.Forms.Button
        Me.btnSanctionsRemoveRow = New System.Windows.Forms.Button
        Me.btnSanctionsAddRow = New System.Windows.Forms.Button
        Me.btnSanctionsDisqualify = New System.Windows.Forms.Button
        Me.btnSignature = New System.Windows.Forms.Button
        Me.hpHelp = New System.Windows.Forms.HelpProvider
        Me.extbase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.colSanctionsStartDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
        Me.colSanctionsEndDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
        Me.colSanctionType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colClaimRequest = New System.Windows.Forms.DataGridViewCheckBoxColumn
        CType(Me.bsParticipant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.grdViolations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsViolations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSanctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSanctions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrintingOptions.SuspendLayout()
        CType(Me.bsBenefitRestriction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCategory
        '
        Me.extbase.SetNeverResize(Me.lblCategory, False)
        Me.extbase.SetRequired(Me.lblCategory, False)
        '
        'lblCategoryData
        '
        Me.extbase.SetNeverResize(Me.lblCategoryData, False)
        Me.extbase.SetRequired(Me.lblCategoryData, False)
        '
        'lblBFDescriptionData
        '
        Me.extbase.SetNeverResize(Me.lblBFDescriptionData, False)
        Me.extbase.SetRequired(Me.lblBFDescriptionData, False)
        '
        'lblFMInd
        '
        Me.extbase.SetNeverResize(Me.lblFMInd, False)
        Me.extbase.SetRequired(Me.lblFMInd, False)
        Me.ttpLabels.SetToolTip(Me.lblFMInd, "Farmers' Market Eligible")
        '
        'lblFosterInd
        '
        Me.extbase.SetNeverResize(Me.lblFosterInd, False)
        Me.extbase.SetRequired(Me.lblFosterInd, False)
        Me.ttpLabels.SetToolTip(Me.lblFosterInd, "Foster Child")
        '
        'lblHighRiskInd
        '
        Me.extbase.SetNeverResize(Me.lblHighRiskInd, False)
        Me.extbase.SetRequired(Me.lblHighRiskInd, False)
        Me.ttpLabels.SetToolTip(Me.lblHighRiskInd, "High Risk")
        '
        'lblSpecialNeedsInd
        '
        Me.extbase.SetNeverResize(Me.lblSpecialNeedsInd, False)
        Me.extbase.SetRequired(Me.lblSpecialNeedsInd, False)
        Me.ttpLabels.SetToolTip(Me.lblSpecialNeedsInd, "Special Needs")
        '
        'lblInterpreterInd
        '
        Me.extbase.SetNeverResize(Me.lblInterpreterInd, False)
        Me.extbase.SetRequired(Me.lblInterpreterInd, False)
        Me.ttpLabels.SetToolTip(Me.lblInterpreterInd, "Interpreter Needed")
        '
        'lblBreastPumpInd
        '
        Me.extbase.SetNeverResize(Me.lblBreastPumpInd, False)
        Me.extbase.SetRequired(Me.lblBreastPumpInd, False)
        '
        'lblBloodWorkInd
        '
        Me.extbase.SetNeverResize(Me.lblBloodWorkInd, False)
        Me.extbase.SetRequired(Me.lblBloodWorkInd, False)
        '
        'lblMiscarriageInd
        '
        Me.extbase.SetNeverResize(Me.lblMiscarriageInd, False)
        Me.extbase.SetRequired(Me.lblMiscarriageInd, False)
        Me.ttpLabels.SetToolTip(Me.lblMiscarriageInd, "Miscarriage")
        '
        'lblDOB
        '
        Me.extbase.SetNeverResize(Me.lblDOB, False)
        Me.extbase.SetRequired(Me.lblDOB, False)
        '
        'lblDOBData
        '
        Me.extbase.SetNeverResize(Me.lblDOBData, False)
        Me.extbase.SetRequired(Me.lblDOBData, False)
        '
        'lblGAA
        '
        Me.extbase.SetNeverResize(Me.lblGAA, False)
        Me.extbase.SetRequired(Me.lblGAA, False)
        '
        'lblGAAData
        '
        Me.extbase.SetNeverResize(Me.lblGAAData, False)
        Me.extbase.SetRequired(Me.lblGAAData, False)
        '
        'lblWeeksGest
        '
        Me.extbase.SetNeverResize(Me.lblWeeksGest, False)
        Me.extbase.SetRequired(Me.lblWeeksGest, False)
        '
        'lblWeeksGestData
        '
        Me.extbase.SetNeverResize(Me.lblWeeksGestData, False)
        Me.extbase.SetRequired(Me.lblWeeksGestData, False)
        '
        'lblWICStatus
        '
        Me.extbase.SetNeverResize(Me.lblWICStatus, False)
        Me.extbase.SetRequired(Me.lblWICStatus, False)
        '
        'lblWICStatusData
        '
        Me.extbase.SetNeverResize(Me.lblWICStatusData, False)
        Me.extbase.SetRequired(Me.lblWICStatusData, False)
        '
        'lblCertEnd
        '
        Me.extbase.SetNeverResize(Me.lblCertEnd, False)
        Me.extbase.SetRequired(Me.lblCertEnd, False)
        '
        'lblCertEndData
        '
        Me.extbase.SetNeverResize(Me.lblCertEndData, False)
        Me.extbase.SetRequired(Me.lblCertEndData, False)
        '
        'lblLastFB
        '
        Me.extbase.SetNeverResize(Me.lblLastFB, False)
        Me.extbase.SetRequired(Me.lblLastFB, False)
        '
        'lblLastFBData
        '
        Me.extbase.SetNeverResize(Me.lblLastFBData, False)
        Me.extbase.SetRequired(Me.lblLastFBData, False)
        '
        'lblEDD
        '
        Me.extbase.SetNeverResize(Me.lblEDD, False)
        Me.extbase.SetRequired(Me.lblEDD, False)
        '
        'lblAgeData
        '
        Me.extbase.SetNeverResize(Me.lblAgeData, False)
        Me.extbase.SetRequired(Me.lblAgeData, False)
        '
        'lblEDDData
        '
        Me.extbase.SetNeverResize(Me.lblEDDData, False)
        Me.extbase.SetRequired(Me.lblEDDData, False)
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.Visible = False
        '
        'lblmodifiedDate
        '
        Me.extbase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extbase.SetRequired(Me.lblmodifiedDate, False)
        '
        'lblModifiedUser
        '
        Me.extbase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extbase.SetRequired(Me.lblModifiedUser, False)
        '
        'txtFocus
        '
        Me.extbase.SetCanBeNegative(Me.txtFocus, False)
        Me.extbase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extbase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.Text)
        '
        'grdViolations
        '
        Me.grdViolations.AddRowButton = Nothing
        Me.grdViolations.AllowUserToAddRows = False
        Me.grdViolations.AllowUserToDeleteRows = False
        Me.grdViolations.AllowUserToResizeRows = False
        dataGridViewCellStyle75.BackColor = System.Drawing.SystemColors.ControlLight
        dataGridViewCellStyle75.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdViolations.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle75
        Me.grdViolations.AutoGenerateColumns = False
        Me.grdViolations.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdViolations.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        dataGridViewCellStyle76.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle76.BackColor = System.Drawing.SystemColors.ActiveCaption
        dataGridViewCellStyle76.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle76.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        dataGridViewCellStyle76.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdViolations.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle76
        Me.grdViolations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdViolations.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colViolationDate, Me.colViolationType, Me.colDetails})
        Me.grdViolations.DataSource = Me.bsViolations
        dataGridViewCellStyle78.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle78.BackColor = System.Drawing.Color.WhiteSmoke
        dataGridViewCellStyle78.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle78.ForeColor = System.Drawing.Color.MidnightBlue
        dataGridViewCellStyle78.SelectionBackColor = System.Drawing.Color.CadetBlue
        dataGridViewCellStyle78.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        dataGridViewCellStyle78.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdViolations.DefaultCellStyle = dataGridViewCellStyle78
        Me.grdViolations.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdViolations.EnableHeadersVisualStyles = False
        Me.grdViolations.GridColor = System.Drawing.SystemColors.Control
        Me.grdViolations.Location = New System.Drawing.Point(106, 145)
        Me.grdViolations.MultiSelect = False
        Me.grdViolations.Name = "grdViolations"
        Me.grdViolations.RemoveRowButton = Nothing
        Me.grdViolations.RowEditing = -1
        Me.grdViolations.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        dataGridViewCellStyle77.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle77.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle77.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdViolations.RowHeadersDefaultCellStyle = dataGridViewCellStyle77
        Me.grdViolations.RowHeadersWidth = 21
        Me.grdViolations.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dataGridViewCellStyle80.BackColor = System.Drawing.SystemColors.Window
        dataGridViewCellStyle80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle80.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle80.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle80.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdViolations.RowsDefaultCellStyle = dataGridViewCellStyle80
        Me.grdViolations.RowValid = True
        Me.grdViolations.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdViolations.Size = New System.Drawing.Size(672, 73)
        Me.grdViolations.TabIndex = 2
        '
        'colViolationDate
        '
        Me.colViolationDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colViolationDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Unbound
        Me.colViolationDate.CustomFormat = "MM/dd/yyyy"
        Me.colViolationDate.DataPropertyName = "ViolationDt"
        Me.colViolationDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.complete
        dataGridViewCellStyle79.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colViolationDate.DefaultCellStyle = dataGridViewCellStyle79
        Me.colViolationDate.Frozen = True
        Me.colViolationDate.HeaderText = "Violation Date"
        Me.colViolationDate.Name = "colViolationDate"
        Me.colViolationDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colViolationDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colViolationDate.UseUTC = False
        '
        'colViolationType
        '
        Me.colViolationType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colViolationType.DataPropertyName = "ViolationTypeCd"
        Me.colViolationType.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colViolationType.HeaderText = "Violation Type"
        Me.colViolationType.MinimumWidth = 50
        Me.colViolationType.Name = "colViolationType"
        Me.colViolationType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colViolationType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colViolationType.Width = 325
        '
        'colDetails
        '
        Me.colDetails.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDetails.DataPropertyName = "Details"
        Me.colDetails.HeaderText = "Details"
        Me.colDetails.MaxInputLength = 75
        Me.colDetails.MinimumWidth = 75
        Me.colDetails.Name = "colDetails"
        '
        'bsViolations
        '
        Me.bsViolations.DataMember = "cParticipantViolationList"
        Me.bsViolations.DataSource = Me.bsParticipant
        '
        'grdSanctions
        '
        Me.grdSanctions.AddRowButton = Nothing
        Me.grdSanctions.AllowUserToAddRows = False
        Me.grdSanctions.AllowUserToDeleteRows = False
        Me.grdSanctions.AllowUserToResizeColumns = False
        Me.grdSanctions.AllowUserToResizeRows = False
        dataGridViewCellStyle73.BackColor = System.Drawing.SystemColors.ControlLight
        dataGridViewCellStyle73.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdSanctions.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle73
        Me.grdSanctions.AutoGenerateColumns = False
        Me.grdSanctions.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdSanctions.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        dataGridViewCellStyle74.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle74.BackColor = System.Drawing.SystemColors.ActiveCaption
        dataGridViewCellStyle74.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle74.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        dataGridViewCellStyle74.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSanctions.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle74
        Me.grdSanctions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSanctions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSanctionsStartDate, Me.colSanctionsEndDate, Me.colSanctionType, Me.colClaimRequest})
        Me.grdSanctions.DataSource = Me.bsSanctions
        dataGridViewCellStyle67.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle67.BackColor = System.Drawing.Color.WhiteSmoke
        dataGridViewCellStyle67.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle67.ForeColor = System.Drawing.Color.MidnightBlue
        dataGridViewCellStyle67.SelectionBackColor = System.Drawing.Color.CadetBlue
        dataGridViewCellStyle67.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        dataGridViewCellStyle67.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSanctions.DefaultCellStyle = dataGridViewCellStyle67
        Me.grdSanctions.EnableHeadersVisualStyles = False
        Me.grdSanctions.Location = New System.Drawing.Point(106, 253)
        Me.grdSanctions.MultiSelect = False
        Me.grdSanctions.Name = "grdSanctions"
        Me.grdSanctions.RemoveRowButton = Nothing
        Me.grdSanctions.RowEditing = -1
        Me.grdSanctions.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        dataGridViewCellStyle71.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle71.BackColor = System.Drawing.Color.MidnightBlue
        dataGridViewCellStyle71.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle71.ForeColor = System.Drawing.Color.WhiteSmoke
        dataGridViewCellStyle71.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdSanctions.RowHeadersDefaultCellStyle = dataGridViewCellStyle71
        Me.grdSanctions.RowHeadersWidth = 21
        Me.grdSanctions.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dataGridViewCellStyle72.BackColor = System.Drawing.Color.WhiteSmoke
        dataGridViewCellStyle72.ForeColor = System.Drawing.Color.MidnightBlue
        dataGridViewCellStyle72.SelectionBackColor = System.Drawing.Color.CadetBlue
        dataGridViewCellStyle72.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdSanctions.RowsDefaultCellStyle = dataGridViewCellStyle72
        Me.grdSanctions.RowValid = True
        Me.grdSanctions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdSanctions.Size = New System.Drawing.Size(673, 79)
        Me.grdSanctions.TabIndex = 8
        '
        'bsSanctions
        '
        Me.bsSanctions.DataMember = "cParticipantSanctionList"
        Me.bsSanctions.DataSource = Me.bsParticipant
        '
        'grpPrintingOptions
        '
        Me.grpPrintingOptions.Controls.Add(Me.dtmEndDate)
        Me.grpPrintingOptions.Controls.Add(Me.dtmStartDate)
        Me.grpPrintingOptions.Controls.Add(Me.lblEndDate)
        Me.grpPrintingOptions.Controls.Add(Me.lblStartDate)
        Me.grpPrintingOptions.Controls.Add(Me.chkNoticeofProgramViolation)
        Me.grpPrintingOptions.Controls.Add(Me.chkNoticeDisqualilfication)
        Me.grpPrintingOptions.Controls.Add(Me.lblDateRange)
        Me.grpPrintingOptions.Controls.Add(Me.lblSelectNotice)
        Me.grpPrintingOptions.Controls.Add(Me.chkReturnLocalAgency)
        Me.grpPrintingOptions.Controls.Add(Me.btnPrint)
        Me.grpPrintingOptions.Location = New System.Drawing.Point(106, 378)
        Me.grpPrintingOptions.Name = "grpPrintingOptions"
        Me.grpPrintingOptions.Size = New System.Drawing.Size(673, 89)
        Me.grpPrintingOptions.TabIndex = 404
        Me.grpPrintingOptions.TabStop = False
        Me.grpPrintingOptions.Text = "Printing Options"
        '
        'dtmEndDate
        '
        Me.dtmEndDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Unbound
        Me.dtmEndDate.CalendarForeColor = System.Drawing.Color.Empty
        Me.dtmEndDate.CalendarMonthBackground = System.Drawing.Color.Empty
        Me.dtmEndDate.CanBeNull = False
        Me.dtmEndDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmEndDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.DateOnly = New Date(2008, 12, 16, 0, 0, 0, 0)
        Me.dtmEndDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.complete
        Me.dtmEndDate.IncompleteDate = False
        Me.dtmEndDate.Location = New System.Drawing.Point(531, 65)
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmEndDate.Offset = New System.DateTimeOffset(2008, 12, 16, 13, 26, 59, 0, System.TimeSpan.Parse("-05:00:00"))
        Me.dtmEndDate.ReadOnly = False
        Me.dtmEndDate.Size = New System.Drawing.Size(100, 20)
        Me.dtmEndDate.SuppressValidation = False
        Me.dtmEndDate.TabIndex = 15
        Me.dtmEndDate.UseTime = False
        Me.dtmEndDate.UseUTC = False
        Me.dtmEndDate.UsingShortDate = False
        Me.dtmEndDate.Value = New Date(2008, 12, 16, 13, 26, 59, 0)
        '
        'dtmStartDate
        '
        Me.dtmStartDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Unbound
        Me.dtmStartDate.CalendarForeColor = System.Drawing.Color.Empty
        Me.dtmStartDate.CalendarMonthBackground = System.Drawing.Color.Empty
        Me.dtmStartDate.CanBeNull = False
        Me.dtmStartDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmStartDate.DateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmStartDate.DateOnly = New Date(2008, 12, 16, 0, 0, 0, 0)
        Me.dtmStartDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.complete
        Me.dtmStartDate.IncompleteDate = False
        Me.dtmStartDate.Location = New System.Drawing.Point(532, 38)
        Me.dtmStartDate.Name = "dtmStartDate"
        Me.dtmStartDate.NullableDateAsSaved = New System.DateTimeOffset(1, 1, 1, 0, 0, 0, 0, System.TimeSpan.Parse("00:00:00"))
        Me.dtmStartDate.Offset = New System.DateTimeOffset(2008, 12, 16, 13, 26, 59, 0, System.TimeSpan.Parse("-05:00:00"))
        Me.dtmStartDate.ReadOnly = False
        Me.dtmStartDate.Size = New System.Drawing.Size(100, 20)
        Me.dtmStartDate.SuppressValidation = False
        Me.dtmStartDate.TabIndex = 14
        Me.dtmStartDate.UseTime = False
        Me.dtmStartDate.UseUTC = False
        Me.dtmStartDate.UsingShortDate = False
        Me.dtmStartDate.Value = New Date(2008, 12, 16, 13, 26, 59, 0)
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Location = New System.Drawing.Point(476, 68)
        Me.lblEndDate.Name = "lblEndDate"
        Me.extbase.SetNeverResize(Me.lblEndDate, False)
        Me.extbase.SetRequired(Me.lblEndDate, False)
        Me.lblEndDate.Size = New System.Drawing.Size(51, 13)
        Me.lblEndDate.TabIndex = 7
        Me.lblEndDate.Text = "End Date"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEndDate.UseMnemonic = False
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(471, 40)
        Me.lblStartDate.Name = "lblStartDate"
        Me.extbase.SetNeverResize(Me.lblStartDate, False)
        Me.extbase.SetRequired(Me.lblStartDate, False)
        Me.lblStartDate.Size = New System.Drawing.Size(57, 13)
        Me.lblStartDate.TabIndex = 6
        Me.lblStartDate.Text = "Start Date"
        Me.lblStartDate.UseMnemonic = False
        '
        'chkNoticeofProgramViolation
        '
        Me.chkNoticeofProgramViolation.AutoSize = True
        Me.chkNoticeofProgramViolation.Location = New System.Drawing.Point(27, 71)
        Me.chkNoticeofProgramViolation.Name = "chkNoticeofProgramViolation"
        Me.chkNoticeofProgramViolation.Size = New System.Drawing.Size(154, 17)
        Me.chkNoticeofProgramViolation.TabIndex = 13
        Me.chkNoticeofProgramViolation.Text = "Notice of Program Violation"
        Me.chkNoticeofProgramViolation.UseVisualStyleBackColor = True
        '
        'chkNoticeDisqualilfication
        '
        Me.chkNoticeDisqualilfication.AutoSize = True
        Me.chkNoticeDisqualilfication.Location = New System.Drawing.Point(27, 54)
        Me.chkNoticeDisqualilfication.Name = "chkNoticeDisqualilfication"
        Me.chkNoticeDisqualilfication.Size = New System.Drawing.Size(143, 17)
        Me.chkNoticeDisqualilfication.TabIndex = 12
        Me.chkNoticeDisqualilfication.Text = "Notice of Disqualification"
        Me.chkNoticeDisqualilfication.UseVisualStyleBackColor = True
        '
        'lblDateRange
        '
        Me.lblDateRange.AutoSize = True
        Me.lblDateRange.Location = New System.Drawing.Point(471, 18)
        Me.lblDateRange.Name = "lblDateRange"
        Me.extbase.SetNeverResize(Me.lblDateRange, False)
        Me.extbase.SetRequired(Me.lblDateRange, False)
        Me.lblDateRange.Size = New System.Drawing.Size(131, 13)
        Me.lblDateRange.TabIndex = 3
        Me.lblDateRange.Text = "Please Enter Date Range:"
        Me.lblDateRange.UseMnemonic = False
        '
        'lblSelectNotice
        '
        Me.lblSelectNotice.AutoSize = True
        Me.lblSelectNotice.Location = New System.Drawing.Point(24, 38)
        Me.lblSelectNotice.Name = "lblSelectNotice"
        Me.extbase.SetNeverResize(Me.lblSelectNotice, False)
        Me.extbase.SetRequired(Me.lblSelectNotice, False)
        Me.lblSelectNotice.Size = New System.Drawing.Size(107, 13)
        Me.lblSelectNotice.TabIndex = 2
        Me.lblSelectNotice.Text = "Please Select Notice:"
        Me.lblSelectNotice.UseMnemonic = False
        '
        'chkReturnLocalAgency
        '
        Me.chkReturnLocalAgency.AutoSize = True
        Me.chkReturnLocalAgency.Location = New System.Drawing.Point(138, 18)
        Me.chkReturnLocalAgency.Name = "chkReturnLocalAgency"
        Me.chkReturnLocalAgency.Size = New System.Drawing.Size(138, 17)
        Me.chkReturnLocalAgency.TabIndex = 11
        Me.chkReturnLocalAgency.Text = "Return to Local Agency"
        Me.chkReturnLocalAgency.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(27, 13)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 10
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'bsBenefitRestriction
        '
        Me.bsBenefitRestriction.DataMember = "cParticipantBenefitRestrictionList"
        Me.bsBenefitRestriction.DataSource = Me.bsParticipant
        '
        'chkFoodBenefits
        '
        Me.chkFoodBenefits.AutoSize = True
        Me.chkFoodBenefits.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Checked", Me.bsBenefitRestriction, "NoFoodIn", True))
        Me.chkFoodBenefits.Location = New System.Drawing.Point(106, 222)
        Me.chkFoodBenefits.Name = "chkFoodBenefits"
        Me.chkFoodBenefits.Size = New System.Drawing.Size(156, 17)
        Me.chkFoodBenefits.TabIndex = 3
        Me.chkFoodBenefits.Text = "Do not allow food benefits."
        Me.chkFoodBenefits.UseVisualStyleBackColor = True
        '
        'lblComments
        '
        Me.lblComments.AutoSize = True
        Me.lblComments.Location = New System.Drawing.Point(105, 338)
        Me.lblComments.Name = "lblComments"
        Me.extbase.SetNeverResize(Me.lblComments, False)
        Me.extbase.SetRequired(Me.lblComments, False)
        Me.lblComments.Size = New System.Drawing.Size(57, 13)
        Me.lblComments.TabIndex = 406
        Me.lblComments.Text = "Comments"
        Me.lblComments.UseMnemonic = False
        '
        'txtComments
        '
        Me.extbase.SetCanBeNegative(Me.txtComments, False)
        Me.txtComments.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsBenefitRestriction, "Comment", True))
        Me.extbase.SetIntegerLength(Me.txtComments, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(169, 338)
        Me.txtComments.MaxLength = 800
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtComments.Size = New System.Drawing.Size(610, 34)
        Me.txtComments.TabIndex = 9
        Me.extbase.SetValueType(Me.txtComments, TALMEBEX.Infrastructure.Control.AcceptedType.Text)
        '
        'lblViolations
        '
        Me.lblViolations.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblViolations.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblViolations.Location = New System.Drawing.Point(106, 132)
        Me.lblViolations.Name = "lblViolations"
        Me.extbase.SetNeverResize(Me.lblViolations, False)
        Me.extbase.SetRequired(Me.lblViolations, False)
        Me.lblViolations.Size = New System.Drawing.Size(671, 13)
        Me.lblViolations.TabIndex = 408
        Me.lblViolations.Text = "Violations"
        Me.lblViolations.UseMnemonic = False
        '
        'lblSanctions
        '
        Me.lblSanctions.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblSanctions.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSanctions.Location = New System.Drawing.Point(106, 240)
        Me.lblSanctions.Name = "lblSanctions"
        Me.extbase.SetNeverResize(Me.lblSanctions, False)
        Me.extbase.SetRequired(Me.lblSanctions, False)
        Me.lblSanctions.Size = New System.Drawing.Size(672, 13)
        Me.lblSanctions.TabIndex = 409
        Me.lblSanctions.Text = "Sanctions"
        Me.lblSanctions.UseMnemonic = False
        '
        'btnViolationsAddRow
        '
        Me.btnViolationsAddRow.Location = New System.Drawing.Point(4, 145)
        Me.btnViolationsAddRow.Name = "btnViolationsAddRow"
        Me.btnViolationsAddRow.Size = New System.Drawing.Size(93, 23)
        Me.btnViolationsAddRow.TabIndex = 0
        Me.btnViolationsAddRow.Text = "Add Row"
        Me.btnViolationsAddRow.UseVisualStyleBackColor = True
        '
        'btnViolationsRemoveRow
        '
        Me.btnViolationsRemoveRow.Location = New System.Drawing.Point(4, 167)
        Me.btnViolationsRemoveRow.Name = "btnViolationsRemoveRow"
        Me.btnViolationsRemoveRow.Size = New System.Drawing.Size(93, 23)
        Me.btnViolationsRemoveRow.TabIndex = 1
        Me.btnViolationsRemoveRow.Text = "Remove Row"
        Me.btnViolationsRemoveRow.UseVisualStyleBackColor = True
        '
        'btnSanctionsRemoveRow
        '
        Me.btnSanctionsRemoveRow.Location = New System.Drawing.Point(3, 266)
        Me.btnSanctionsRemoveRow.Name = "btnSanctionsRemoveRow"
        Me.btnSanctionsRemoveRow.Size = New System.Drawing.Size(93, 23)
        Me.btnSanctionsRemoveRow.TabIndex = 5
        Me.btnSanctionsRemoveRow.Text = "Remove Row"
        Me.btnSanctionsRemoveRow.UseVisualStyleBackColor = True
        '
        'btnSanctionsAddRow
        '
        Me.btnSanctionsAddRow.Location = New System.Drawing.Point(3, 243)
        Me.btnSanctionsAddRow.Name = "btnSanctionsAddRow"
        Me.btnSanctionsAddRow.Size = New System.Drawing.Size(93, 23)
        Me.btnSanctionsAddRow.TabIndex = 4
        Me.btnSanctionsAddRow.Text = "Add Row"
        Me.btnSanctionsAddRow.UseVisualStyleBackColor = True
        '
        'btnSanctionsDisqualify
        '
        Me.btnSanctionsDisqualify.Location = New System.Drawing.Point(3, 312)
        Me.btnSanctionsDisqualify.Name = "btnSanctionsDisqualify"
        Me.btnSanctionsDisqualify.Size = New System.Drawing.Size(93, 23)
        Me.btnSanctionsDisqualify.TabIndex = 7
        Me.btnSanctionsDisqualify.Text = "Dis&qualify"
        Me.btnSanctionsDisqualify.UseVisualStyleBackColor = True
        '
        'btnSignature
        '
        Me.btnSignature.Location = New System.Drawing.Point(3, 289)
        Me.btnSignature.Name = "btnSignature"
        Me.btnSignature.Size = New System.Drawing.Size(93, 23)
        Me.btnSignature.TabIndex = 6
        Me.btnSignature.Text = "S&ignature"
        Me.btnSignature.UseVisualStyleBackColor = True
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'colSanctionsStartDate
        '
        Me.colSanctionsStartDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colSanctionsStartDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Unbound
        Me.colSanctionsStartDate.CustomFormat = "MM/dd/yyyy"
        Me.colSanctionsStartDate.CanBeNull = False
        Me.colSanctionsStartDate.DataPropertyName = "StartDt"
        Me.colSanctionsStartDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.complete
        dataGridViewCellStyle69.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSanctionsStartDate.DefaultCellStyle = dataGridViewCellStyle69
        Me.colSanctionsStartDate.Frozen = True
        Me.colSanctionsStartDate.HeaderText = "Start Date"
        Me.colSanctionsStartDate.MinimumWidth = 50
        Me.colSanctionsStartDate.Name = "colSanctionsStartDate"
        Me.colSanctionsStartDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSanctionsStartDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSanctionsStartDate.UseUTC = False
        Me.colSanctionsStartDate.Width = 150
        '
        'colSanctionsEndDate
        '
        Me.colSanctionsEndDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colSanctionsEndDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.Unbound
        Me.colSanctionsEndDate.CanBeNull = False
        Me.colSanctionsEndDate.CustomFormat = "MM/dd/yyyy"
        Me.colSanctionsEndDate.DataPropertyName = "EndDt"
        Me.colSanctionsEndDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.complete
        dataGridViewCellStyle70.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSanctionsEndDate.DefaultCellStyle = dataGridViewCellStyle70
        Me.colSanctionsEndDate.HeaderText = "End Date"
        Me.colSanctionsEndDate.MinimumWidth = 50
        Me.colSanctionsEndDate.Name = "colSanctionsEndDate"
        Me.colSanctionsEndDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSanctionsEndDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSanctionsEndDate.UseUTC = False
        Me.colSanctionsEndDate.Width = 150
        '
        'colSanctionType
        '
        Me.colSanctionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colSanctionType.DataPropertyName = "SanctionTypeCd"
        Me.colSanctionType.HeaderText = "Sanction Type"
        Me.colSanctionType.MinimumWidth = 50
        Me.colSanctionType.Name = "colSanctionType"
        Me.colSanctionType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSanctionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSanctionType.Width = 250
        '
        'colClaimRequest
        '
        Me.colClaimRequest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colClaimRequest.DataPropertyName = "ClaimRequestedIn"
        Me.colClaimRequest.HeaderText = "Claim Req."
        Me.colClaimRequest.MinimumWidth = 50
        Me.colClaimRequest.Name = "colClaimRequest"
        '
        'ParticipantViolations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.btnSanctionsDisqualify)
        Me.Controls.Add(Me.btnSignature)
        Me.Controls.Add(Me.btnSanctionsRemoveRow)
        Me.Controls.Add(Me.btnSanctionsAddRow)
        Me.Controls.Add(Me.btnViolationsRemoveRow)
        Me.Controls.Add(Me.btnViolationsAddRow)
        Me.Controls.Add(Me.lblSanctions)
        Me.Controls.Add(Me.lblViolations)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.chkFoodBenefits)
        Me.Controls.Add(Me.grpPrintingOptions)
        Me.Controls.Add(Me.grdSanctions)
        Me.Controls.Add(Me.grdViolations)
        Me.HeaderText = "Participant Violations"
        Me.hpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Activity_Panels/Participant_Violations_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "ParticipantViolations"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.grdViolations, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.grdSanctions, 0)
        Me.Controls.SetChildIndex(Me.grpPrintingOptions, 0)
        Me.Controls.SetChildIndex(Me.chkFoodBenefits, 0)
        Me.Controls.SetChildIndex(Me.lblComments, 0)
        Me.Controls.SetChildIndex(Me.txtComments, 0)
        Me.Controls.SetChildIndex(Me.lblViolations, 0)
        Me.Controls.SetChildIndex(Me.lblSanctions, 0)
        Me.Controls.SetChildIndex(Me.btnViolationsAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnViolationsRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.btnSanctionsAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnSanctionsRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.btnSignature, 0)
        Me.Controls.SetChildIndex(Me.btnSanctionsDisqualify, 0)
        CType(Me.bsParticipant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.grdViolations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsViolations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSanctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSanctions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrintingOptions.ResumeLayout(False)
        Me.grpPrintingOptions.PerformLayout()
        CType(Me.bsBenefitRestriction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdViolations As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents grdSanctions As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents grpPrintingOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkNoticeofProgramViolation As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoticeDisqualilfication As System.Windows.Forms.CheckBox
    Friend WithEvents lblDateRange As System.Windows.Forms.Label
    Friend WithEvents lblSelectNotice As System.Windows.Forms.Label
    Friend WithEvents chkReturnLocalAgency As System.Windows.Forms.CheckBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents chkFoodBenefits As System.Windows.Forms.CheckBox
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents lblViolations As System.Windows.Forms.Label
    Friend WithEvents lblSanctions As System.Windows.Forms.Label
    Friend WithEvents btnViolationsAddRow As System.Windows.Forms.Button
    Friend WithEvents btnViolationsRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnSanctionsRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnSanctionsAddRow As System.Windows.Forms.Button
    Friend WithEvents btnSanctionsDisqualify As System.Windows.Forms.Button
    Friend WithEvents btnSignature As System.Windows.Forms.Button
    Friend WithEvents bsViolations As System.Windows.Forms.BindingSource
    Friend WithEvents bsSanctions As System.Windows.Forms.BindingSource
    Friend WithEvents bsBenefitRestriction As System.Windows.Forms.BindingSource
    Friend WithEvents dtmEndDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents dtmStartDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents extbase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents colViolationDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colViolationType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDetails As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSanctionsStartDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colSanctionsEndDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colSanctionType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colClaimRequest As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
