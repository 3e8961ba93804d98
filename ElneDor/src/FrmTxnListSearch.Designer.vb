Partial Class FrmTxnListSearch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmTxnListSearch))
        Me.gbx_QBRecord = New System.Windows.Forms.GroupBox
        Me.cbx_QBRecord = New System.Windows.Forms.ComboBox
        Me.lbl_QBRecord = New System.Windows.Forms.Label
        Me.lbx_Result = New System.Windows.Forms.ListBox
        Me.btn_Close = New System.Windows.Forms.Button
        Me.btn_Select = New System.Windows.Forms.Button
        Me.gbx_TxnSearch = New System.Windows.Forms.GroupBox
        Me.btn_TxnClear = New System.Windows.Forms.Button
        Me.cbx_TxnRefDate = New System.Windows.Forms.CheckBox
        Me.cbx_TxnRefNum = New System.Windows.Forms.CheckBox
        Me.cbx_TxnEntityName = New System.Windows.Forms.CheckBox
        Me.rbt_TxnRange = New System.Windows.Forms.RadioButton
        Me.rbt_TxnSingleDate = New System.Windows.Forms.RadioButton
        Me.btn_TxnSearch = New System.Windows.Forms.Button
        Me.btn_TxnItemSearch = New System.Windows.Forms.Button
        Me.tbx_TxnItemSearch = New System.Windows.Forms.TextBox
        Me.btn_TxnEntitySearch = New System.Windows.Forms.Button
        Me.lbl_TxnRefDateTo = New System.Windows.Forms.Label
        Me.dte_TxnDateTo = New System.Windows.Forms.DateTimePicker
        Me.lbl_TxnRefDateFrom = New System.Windows.Forms.Label
        Me.dte_TxnDateFrom = New System.Windows.Forms.DateTimePicker
        Me.tbx_TxnRefNum = New System.Windows.Forms.TextBox
        Me.cbx_TxnRefOptions = New System.Windows.Forms.ComboBox
        Me.tbx_TxnEntityName = New System.Windows.Forms.TextBox
        Me.cbx_TxnItemName = New System.Windows.Forms.CheckBox
        Me.gbx_ListSearch = New System.Windows.Forms.GroupBox
        Me.cbx_ListModDate = New System.Windows.Forms.CheckBox
        Me.cbx_ListBalance = New System.Windows.Forms.CheckBox
        Me.cbx_ListEntityName = New System.Windows.Forms.CheckBox
        Me.rbt_ListRange = New System.Windows.Forms.RadioButton
        Me.rbt_ListSingleDate = New System.Windows.Forms.RadioButton
        Me.cbx_ListEntityOption = New System.Windows.Forms.ComboBox
        Me.btn_ListClear = New System.Windows.Forms.Button
        Me.btn_ListSearch = New System.Windows.Forms.Button
        Me.lbl_ListDateTo = New System.Windows.Forms.Label
        Me.dte_ListDateTo = New System.Windows.Forms.DateTimePicker
        Me.lbl_ListDateFrom = New System.Windows.Forms.Label
        Me.dte_ListDateFrom = New System.Windows.Forms.DateTimePicker
        Me.tbx_ListBalance = New System.Windows.Forms.TextBox
        Me.cbx_ListBalanceOption = New System.Windows.Forms.ComboBox
        Me.tbx_ListEntityName = New System.Windows.Forms.TextBox
        Me.tbx_SelectedItemDetail = New System.Windows.Forms.TextBox
        Me.btn_ShowReport = New System.Windows.Forms.Button
        Me.btn_PrintALL = New System.Windows.Forms.Button
        Me.gbx_QBRecord.SuspendLayout()
        Me.gbx_TxnSearch.SuspendLayout()
        Me.gbx_ListSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbx_QBRecord
        '
        Me.gbx_QBRecord.Controls.Add(Me.cbx_QBRecord)
        Me.gbx_QBRecord.Controls.Add(Me.lbl_QBRecord)
        Me.gbx_QBRecord.Location = New System.Drawing.Point(8, 8)
        Me.gbx_QBRecord.Name = "gbx_QBRecord"
        Me.gbx_QBRecord.Size = New System.Drawing.Size(384, 48)
        Me.gbx_QBRecord.TabIndex = 0
        Me.gbx_QBRecord.TabStop = False
        Me.gbx_QBRecord.Text = "QuickBooks"
        '
        'cbx_QBRecord
        '
        Me.cbx_QBRecord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_QBRecord.Items.AddRange(New Object() {"Sales Order", "Invoice", "Estimate", "Purchase Order", "Bill", "Customer Payment"})
        Me.cbx_QBRecord.Location = New System.Drawing.Point(200, 16)
        Me.cbx_QBRecord.Name = "cbx_QBRecord"
        Me.cbx_QBRecord.Size = New System.Drawing.Size(168, 21)
        Me.cbx_QBRecord.TabIndex = 0
        '
        'lbl_QBRecord
        '
        Me.lbl_QBRecord.Location = New System.Drawing.Point(8, 16)
        Me.lbl_QBRecord.Name = "lbl_QBRecord"
        Me.lbl_QBRecord.Size = New System.Drawing.Size(144, 24)
        Me.lbl_QBRecord.TabIndex = 100
        Me.lbl_QBRecord.Text = "Select Record Type"
        Me.lbl_QBRecord.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbx_Result
        '
        Me.lbx_Result.Location = New System.Drawing.Point(8, 216)
        Me.lbx_Result.Name = "lbx_Result"
        Me.lbx_Result.ScrollAlwaysVisible = True
        Me.lbx_Result.Size = New System.Drawing.Size(384, 121)
        Me.lbx_Result.TabIndex = 20
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(312, 440)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(72, 24)
        Me.btn_Close.TabIndex = 31
        Me.btn_Close.Text = "Close"
        '
        'btn_Select
        '
        Me.btn_Select.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Select.Location = New System.Drawing.Point(16, 440)
        Me.btn_Select.Name = "btn_Select"
        Me.btn_Select.Size = New System.Drawing.Size(112, 24)
        Me.btn_Select.TabIndex = 30
        Me.btn_Select.Text = "Show in SourceLink"
        '
        'gbx_TxnSearch
        '
        Me.gbx_TxnSearch.Controls.Add(Me.btn_TxnClear)
        Me.gbx_TxnSearch.Controls.Add(Me.cbx_TxnRefDate)
        Me.gbx_TxnSearch.Controls.Add(Me.cbx_TxnRefNum)
        Me.gbx_TxnSearch.Controls.Add(Me.cbx_TxnEntityName)
        Me.gbx_TxnSearch.Controls.Add(Me.rbt_TxnRange)
        Me.gbx_TxnSearch.Controls.Add(Me.rbt_TxnSingleDate)
        Me.gbx_TxnSearch.Controls.Add(Me.btn_TxnSearch)
        Me.gbx_TxnSearch.Controls.Add(Me.btn_TxnItemSearch)
        Me.gbx_TxnSearch.Controls.Add(Me.tbx_TxnItemSearch)
        Me.gbx_TxnSearch.Controls.Add(Me.btn_TxnEntitySearch)
        Me.gbx_TxnSearch.Controls.Add(Me.lbl_TxnRefDateTo)
        Me.gbx_TxnSearch.Controls.Add(Me.dte_TxnDateTo)
        Me.gbx_TxnSearch.Controls.Add(Me.lbl_TxnRefDateFrom)
        Me.gbx_TxnSearch.Controls.Add(Me.dte_TxnDateFrom)
        Me.gbx_TxnSearch.Controls.Add(Me.tbx_TxnRefNum)
        Me.gbx_TxnSearch.Controls.Add(Me.cbx_TxnRefOptions)
        Me.gbx_TxnSearch.Controls.Add(Me.tbx_TxnEntityName)
        Me.gbx_TxnSearch.Controls.Add(Me.cbx_TxnItemName)
        Me.gbx_TxnSearch.Location = New System.Drawing.Point(8, 56)
        Me.gbx_TxnSearch.Name = "gbx_TxnSearch"
        Me.gbx_TxnSearch.Size = New System.Drawing.Size(384, 152)
        Me.gbx_TxnSearch.TabIndex = 5
        Me.gbx_TxnSearch.TabStop = False
        '
        'btn_TxnClear
        '
        Me.btn_TxnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btn_TxnClear.Location = New System.Drawing.Point(264, 120)
        Me.btn_TxnClear.Name = "btn_TxnClear"
        Me.btn_TxnClear.Size = New System.Drawing.Size(104, 24)
        Me.btn_TxnClear.TabIndex = 16
        Me.btn_TxnClear.Text = "Clear"
        '
        'cbx_TxnRefDate
        '
        Me.cbx_TxnRefDate.Location = New System.Drawing.Point(8, 64)
        Me.cbx_TxnRefDate.Name = "cbx_TxnRefDate"
        Me.cbx_TxnRefDate.Size = New System.Drawing.Size(120, 24)
        Me.cbx_TxnRefDate.TabIndex = 7
        Me.cbx_TxnRefDate.Text = "Reference Date"
        '
        'cbx_TxnRefNum
        '
        Me.cbx_TxnRefNum.Location = New System.Drawing.Point(8, 40)
        Me.cbx_TxnRefNum.Name = "cbx_TxnRefNum"
        Me.cbx_TxnRefNum.Size = New System.Drawing.Size(120, 24)
        Me.cbx_TxnRefNum.TabIndex = 4
        Me.cbx_TxnRefNum.Text = "Reference Number"
        '
        'cbx_TxnEntityName
        '
        Me.cbx_TxnEntityName.Location = New System.Drawing.Point(8, 16)
        Me.cbx_TxnEntityName.Name = "cbx_TxnEntityName"
        Me.cbx_TxnEntityName.Size = New System.Drawing.Size(120, 24)
        Me.cbx_TxnEntityName.TabIndex = 1
        Me.cbx_TxnEntityName.Text = "Name"
        '
        'rbt_TxnRange
        '
        Me.rbt_TxnRange.Location = New System.Drawing.Point(136, 88)
        Me.rbt_TxnRange.Name = "rbt_TxnRange"
        Me.rbt_TxnRange.TabIndex = 9
        Me.rbt_TxnRange.Text = "Range"
        '
        'rbt_TxnSingleDate
        '
        Me.rbt_TxnSingleDate.Location = New System.Drawing.Point(136, 64)
        Me.rbt_TxnSingleDate.Name = "rbt_TxnSingleDate"
        Me.rbt_TxnSingleDate.Size = New System.Drawing.Size(88, 24)
        Me.rbt_TxnSingleDate.TabIndex = 8
        Me.rbt_TxnSingleDate.Text = "Single Date"
        '
        'btn_TxnSearch
        '
        Me.btn_TxnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btn_TxnSearch.Location = New System.Drawing.Point(16, 120)
        Me.btn_TxnSearch.Name = "btn_TxnSearch"
        Me.btn_TxnSearch.Size = New System.Drawing.Size(104, 24)
        Me.btn_TxnSearch.TabIndex = 15
        Me.btn_TxnSearch.Text = "Search / Refresh"
        '
        'btn_TxnItemSearch
        '
        Me.btn_TxnItemSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btn_TxnItemSearch.Font = New System.Drawing.Font("QuickType Condensed", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_TxnItemSearch.Location = New System.Drawing.Point(136, 112)
        Me.btn_TxnItemSearch.Name = "btn_TxnItemSearch"
        Me.btn_TxnItemSearch.Size = New System.Drawing.Size(40, 18)
        Me.btn_TxnItemSearch.TabIndex = 13
        Me.btn_TxnItemSearch.Text = "Find"
        '
        'tbx_TxnItemSearch
        '
        Me.tbx_TxnItemSearch.Location = New System.Drawing.Point(184, 112)
        Me.tbx_TxnItemSearch.Name = "tbx_TxnItemSearch"
        Me.tbx_TxnItemSearch.Size = New System.Drawing.Size(184, 20)
        Me.tbx_TxnItemSearch.TabIndex = 14
        Me.tbx_TxnItemSearch.Text = ""
        '
        'btn_TxnEntitySearch
        '
        Me.btn_TxnEntitySearch.BackColor = System.Drawing.SystemColors.Control
        Me.btn_TxnEntitySearch.Font = New System.Drawing.Font("QuickType Condensed", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_TxnEntitySearch.Location = New System.Drawing.Point(136, 17)
        Me.btn_TxnEntitySearch.Name = "btn_TxnEntitySearch"
        Me.btn_TxnEntitySearch.Size = New System.Drawing.Size(40, 18)
        Me.btn_TxnEntitySearch.TabIndex = 2
        Me.btn_TxnEntitySearch.Text = "Find"
        '
        'lbl_TxnRefDateTo
        '
        Me.lbl_TxnRefDateTo.Location = New System.Drawing.Point(224, 88)
        Me.lbl_TxnRefDateTo.Name = "lbl_TxnRefDateTo"
        Me.lbl_TxnRefDateTo.Size = New System.Drawing.Size(36, 24)
        Me.lbl_TxnRefDateTo.TabIndex = 9
        Me.lbl_TxnRefDateTo.Text = "To"
        Me.lbl_TxnRefDateTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dte_TxnDateTo
        '
        Me.dte_TxnDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dte_TxnDateTo.Location = New System.Drawing.Point(272, 88)
        Me.dte_TxnDateTo.Name = "dte_TxnDateTo"
        Me.dte_TxnDateTo.Size = New System.Drawing.Size(96, 20)
        Me.dte_TxnDateTo.TabIndex = 11
        '
        'lbl_TxnRefDateFrom
        '
        Me.lbl_TxnRefDateFrom.Location = New System.Drawing.Point(224, 64)
        Me.lbl_TxnRefDateFrom.Name = "lbl_TxnRefDateFrom"
        Me.lbl_TxnRefDateFrom.Size = New System.Drawing.Size(36, 24)
        Me.lbl_TxnRefDateFrom.TabIndex = 7
        Me.lbl_TxnRefDateFrom.Text = "From"
        Me.lbl_TxnRefDateFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dte_TxnDateFrom
        '
        Me.dte_TxnDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dte_TxnDateFrom.Location = New System.Drawing.Point(272, 64)
        Me.dte_TxnDateFrom.Name = "dte_TxnDateFrom"
        Me.dte_TxnDateFrom.Size = New System.Drawing.Size(96, 20)
        Me.dte_TxnDateFrom.TabIndex = INT_MAX_NUM
        '
        'tbx_TxnRefNum
        '
        Me.tbx_TxnRefNum.Location = New System.Drawing.Point(232, 40)
        Me.tbx_TxnRefNum.Name = "tbx_TxnRefNum"
        Me.tbx_TxnRefNum.Size = New System.Drawing.Size(136, 20)
        Me.tbx_TxnRefNum.TabIndex = 6
        Me.tbx_TxnRefNum.Text = ""
        '
        'cbx_TxnRefOptions
        '
        Me.cbx_TxnRefOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_TxnRefOptions.Items.AddRange(New Object() {"Start with...", "Contains...", "Ends with..."})
        Me.cbx_TxnRefOptions.Location = New System.Drawing.Point(136, 40)
        Me.cbx_TxnRefOptions.MaxDropDownItems = 5
        Me.cbx_TxnRefOptions.Name = "cbx_TxnRefOptions"
        Me.cbx_TxnRefOptions.Size = New System.Drawing.Size(88, 21)
        Me.cbx_TxnRefOptions.TabIndex = 5
        '
        'tbx_TxnEntityName
        '
        Me.tbx_TxnEntityName.Location = New System.Drawing.Point(184, 16)
        Me.tbx_TxnEntityName.Name = "tbx_TxnEntityName"
        Me.tbx_TxnEntityName.Size = New System.Drawing.Size(184, 20)
        Me.tbx_TxnEntityName.TabIndex = 3
        Me.tbx_TxnEntityName.Text = ""
        '
        'cbx_TxnItemName
        '
        Me.cbx_TxnItemName.Location = New System.Drawing.Point(8, 112)
        Me.cbx_TxnItemName.Name = "cbx_TxnItemName"
        Me.cbx_TxnItemName.Size = New System.Drawing.Size(120, 24)
        Me.cbx_TxnItemName.TabIndex = 12
        Me.cbx_TxnItemName.Text = "Item Name"
        '
        'gbx_ListSearch
        '
        Me.gbx_ListSearch.Controls.Add(Me.cbx_ListModDate)
        Me.gbx_ListSearch.Controls.Add(Me.cbx_ListBalance)
        Me.gbx_ListSearch.Controls.Add(Me.cbx_ListEntityName)
        Me.gbx_ListSearch.Controls.Add(Me.rbt_ListRange)
        Me.gbx_ListSearch.Controls.Add(Me.rbt_ListSingleDate)
        Me.gbx_ListSearch.Controls.Add(Me.cbx_ListEntityOption)
        Me.gbx_ListSearch.Controls.Add(Me.btn_ListClear)
        Me.gbx_ListSearch.Controls.Add(Me.btn_ListSearch)
        Me.gbx_ListSearch.Controls.Add(Me.lbl_ListDateTo)
        Me.gbx_ListSearch.Controls.Add(Me.dte_ListDateTo)
        Me.gbx_ListSearch.Controls.Add(Me.lbl_ListDateFrom)
        Me.gbx_ListSearch.Controls.Add(Me.dte_ListDateFrom)
        Me.gbx_ListSearch.Controls.Add(Me.tbx_ListBalance)
        Me.gbx_ListSearch.Controls.Add(Me.cbx_ListBalanceOption)
        Me.gbx_ListSearch.Controls.Add(Me.tbx_ListEntityName)
        Me.gbx_ListSearch.Location = New System.Drawing.Point(8, 56)
        Me.gbx_ListSearch.Name = "gbx_ListSearch"
        Me.gbx_ListSearch.Size = New System.Drawing.Size(384, 152)
        Me.gbx_ListSearch.TabIndex = 6
        Me.gbx_ListSearch.TabStop = False
        '
        'cbx_ListModDate
        '
        Me.cbx_ListModDate.Location = New System.Drawing.Point(8, 64)
        Me.cbx_ListModDate.Name = "cbx_ListModDate"
        Me.cbx_ListModDate.Size = New System.Drawing.Size(120, 24)
        Me.cbx_ListModDate.TabIndex = 7
        Me.cbx_ListModDate.Text = "Modified Date"
        '
        'cbx_ListBalance
        '
        Me.cbx_ListBalance.Location = New System.Drawing.Point(8, 40)
        Me.cbx_ListBalance.Name = "cbx_ListBalance"
        Me.cbx_ListBalance.Size = New System.Drawing.Size(120, 24)
        Me.cbx_ListBalance.TabIndex = 4
        Me.cbx_ListBalance.Text = "Balance"
        '
        'cbx_ListEntityName
        '
        Me.cbx_ListEntityName.Location = New System.Drawing.Point(8, 16)
        Me.cbx_ListEntityName.Name = "cbx_ListEntityName"
        Me.cbx_ListEntityName.Size = New System.Drawing.Size(120, 24)
        Me.cbx_ListEntityName.TabIndex = 1
        Me.cbx_ListEntityName.Text = "Name"
        '
        'rbt_ListRange
        '
        Me.rbt_ListRange.Location = New System.Drawing.Point(136, 88)
        Me.rbt_ListRange.Name = "rbt_ListRange"
        Me.rbt_ListRange.TabIndex = 9
        Me.rbt_ListRange.Text = "Range"
        '
        'rbt_ListSingleDate
        '
        Me.rbt_ListSingleDate.Location = New System.Drawing.Point(136, 64)
        Me.rbt_ListSingleDate.Name = "rbt_ListSingleDate"
        Me.rbt_ListSingleDate.Size = New System.Drawing.Size(88, 24)
        Me.rbt_ListSingleDate.TabIndex = 8
        Me.rbt_ListSingleDate.Text = "Single Date"
        '
        'cbx_ListEntityOption
        '
        Me.cbx_ListEntityOption.Items.AddRange(New Object() {"Contains...", "Ends with...", "Start with..."})
        Me.cbx_ListEntityOption.Location = New System.Drawing.Point(136, 16)
        Me.cbx_ListEntityOption.MaxDropDownItems = 5
        Me.cbx_ListEntityOption.Name = "cbx_ListEntityOption"
        Me.cbx_ListEntityOption.Size = New System.Drawing.Size(88, 21)
        Me.cbx_ListEntityOption.TabIndex = 2
        '
        'btn_ListClear
        '
        Me.btn_ListClear.BackColor = System.Drawing.SystemColors.Control
        Me.btn_ListClear.Location = New System.Drawing.Point(264, 120)
        Me.btn_ListClear.Name = "btn_ListClear"
        Me.btn_ListClear.Size = New System.Drawing.Size(104, 24)
        Me.btn_ListClear.TabIndex = 13
        Me.btn_ListClear.Text = "Clear"
        '
        'btn_ListSearch
        '
        Me.btn_ListSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btn_ListSearch.Location = New System.Drawing.Point(16, 120)
        Me.btn_ListSearch.Name = "btn_ListSearch"
        Me.btn_ListSearch.Size = New System.Drawing.Size(104, 24)
        Me.btn_ListSearch.TabIndex = 12
        Me.btn_ListSearch.Text = "Search / Refresh"
        '
        'lbl_ListDateTo
        '
        Me.lbl_ListDateTo.Location = New System.Drawing.Point(224, 88)
        Me.lbl_ListDateTo.Name = "lbl_ListDateTo"
        Me.lbl_ListDateTo.Size = New System.Drawing.Size(36, 24)
        Me.lbl_ListDateTo.TabIndex = 9
        Me.lbl_ListDateTo.Text = "To"
        Me.lbl_ListDateTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dte_ListDateTo
        '
        Me.dte_ListDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dte_ListDateTo.Location = New System.Drawing.Point(272, 88)
        Me.dte_ListDateTo.Name = "dte_ListDateTo"
        Me.dte_ListDateTo.Size = New System.Drawing.Size(96, 20)
        Me.dte_ListDateTo.TabIndex = 11
        '
        'lbl_ListDateFrom
        '
        Me.lbl_ListDateFrom.Location = New System.Drawing.Point(224, 64)
        Me.lbl_ListDateFrom.Name = "lbl_ListDateFrom"
        Me.lbl_ListDateFrom.Size = New System.Drawing.Size(36, 24)
        Me.lbl_ListDateFrom.TabIndex = 7
        Me.lbl_ListDateFrom.Text = "From"
        Me.lbl_ListDateFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dte_ListDateFrom
        '
        Me.dte_ListDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dte_ListDateFrom.Location = New System.Drawing.Point(272, 64)
        Me.dte_ListDateFrom.Name = "dte_ListDateFrom"
        Me.dte_ListDateFrom.Size = New System.Drawing.Size(96, 20)
        Me.dte_ListDateFrom.TabIndex = INT_MAX_NUM
        '
        'tbx_ListBalance
        '
        Me.tbx_ListBalance.Location = New System.Drawing.Point(232, 40)
        Me.tbx_ListBalance.Name = "tbx_ListBalance"
        Me.tbx_ListBalance.Size = New System.Drawing.Size(136, 20)
        Me.tbx_ListBalance.TabIndex = 6
        Me.tbx_ListBalance.Text = ""
        '
        'cbx_ListBalanceOption
        '
        Me.cbx_ListBalanceOption.Items.AddRange(New Object() {"<", "<=", "=", ">=", ">"})
        Me.cbx_ListBalanceOption.Location = New System.Drawing.Point(136, 40)
        Me.cbx_ListBalanceOption.MaxDropDownItems = 5
        Me.cbx_ListBalanceOption.Name = "cbx_ListBalanceOption"
        Me.cbx_ListBalanceOption.Size = New System.Drawing.Size(88, 21)
        Me.cbx_ListBalanceOption.TabIndex = 5
        '
        'tbx_ListEntityName
        '
        Me.tbx_ListEntityName.Location = New System.Drawing.Point(232, 16)
        Me.tbx_ListEntityName.Name = "tbx_ListEntityName"
        Me.tbx_ListEntityName.Size = New System.Drawing.Size(136, 20)
        Me.tbx_ListEntityName.TabIndex = 3
        Me.tbx_ListEntityName.Text = ""
        '
        'tbx_SelectedItemDetail
        '
        Me.tbx_SelectedItemDetail.BackColor = System.Drawing.SystemColors.Window
        Me.tbx_SelectedItemDetail.Location = New System.Drawing.Point(8, 344)
        Me.tbx_SelectedItemDetail.Multiline = True
        Me.tbx_SelectedItemDetail.Name = "tbx_SelectedItemDetail"
        Me.tbx_SelectedItemDetail.ReadOnly = True
        Me.tbx_SelectedItemDetail.Size = New System.Drawing.Size(384, 88)
        Me.tbx_SelectedItemDetail.TabIndex = 100
        Me.tbx_SelectedItemDetail.TabStop = False
        Me.tbx_SelectedItemDetail.Text = ""
        '
        'btn_ShowReport
        '
        Me.btn_ShowReport.BackColor = System.Drawing.SystemColors.Control
        Me.btn_ShowReport.Location = New System.Drawing.Point(224, 440)
        Me.btn_ShowReport.Name = "btn_ShowReport"
        Me.btn_ShowReport.Size = New System.Drawing.Size(80, 24)
        Me.btn_ShowReport.TabIndex = 101
        Me.btn_ShowReport.Text = "Show Report"
        '
        'btn_PrintALL
        '
        Me.btn_PrintALL.BackColor = System.Drawing.SystemColors.Control
        Me.btn_PrintALL.Location = New System.Drawing.Point(136, 440)
        Me.btn_PrintALL.Name = "btn_PrintALL"
        Me.btn_PrintALL.Size = New System.Drawing.Size(80, 24)
        Me.btn_PrintALL.TabIndex = 102
        Me.btn_PrintALL.Text = "Print All"
        '
        'FrmTxnListSearch
        '
        Me.AcceptButton = Me.btn_Select
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(402, 479)
        Me.Controls.Add(Me.btn_PrintALL)
        Me.Controls.Add(Me.btn_ShowReport)
        Me.Controls.Add(Me.tbx_SelectedItemDetail)
        Me.Controls.Add(Me.btn_Select)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.lbx_Result)
        Me.Controls.Add(Me.gbx_QBRecord)
        Me.Controls.Add(Me.gbx_TxnSearch)
        Me.Controls.Add(Me.gbx_ListSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmTxnListSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search / Report - SourceLink"
        Me.gbx_QBRecord.ResumeLayout(False)
        Me.gbx_TxnSearch.ResumeLayout(False)
        Me.gbx_ListSearch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
