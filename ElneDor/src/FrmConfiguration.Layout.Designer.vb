Partial Class FrmConfiguration
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmConfiguration))
        Me.gbx_MisSetting = New System.Windows.Forms.GroupBox
        Me.cbx_AlwaysTop = New System.Windows.Forms.CheckBox
        Me.btn_Apply = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.FolderBrowserDialog_DefaultPath = New System.Windows.Forms.FolderBrowserDialog
        Me.TabControl_Config = New System.Windows.Forms.TabControl
        Me.TabPage_General = New System.Windows.Forms.TabPage
        Me.lbl_PromptControl = New System.Windows.Forms.Label
        Me.gbx_TxnPrompt = New System.Windows.Forms.GroupBox
        Me.rbn_TxnYes = New System.Windows.Forms.RadioButton
        Me.rbn_TxnNo = New System.Windows.Forms.RadioButton
        Me.gbx_ListPrompt = New System.Windows.Forms.GroupBox
        Me.rbn_ListYes = New System.Windows.Forms.RadioButton
        Me.rbn_ListNo = New System.Windows.Forms.RadioButton
        Me.rbn_ListDetail = New System.Windows.Forms.RadioButton
        Me.pnl_Item = New System.Windows.Forms.Panel
        Me.rbn_ItemYes = New System.Windows.Forms.RadioButton
        Me.rbn_ItemNo = New System.Windows.Forms.RadioButton
        Me.lbl_Item = New System.Windows.Forms.Label
        Me.pnl_OtherNames = New System.Windows.Forms.Panel
        Me.rbn_OtherNamesNo = New System.Windows.Forms.RadioButton
        Me.rbn_OtherNamesYes = New System.Windows.Forms.RadioButton
        Me.lbl_OtherNames = New System.Windows.Forms.Label
        Me.pnl_Customer = New System.Windows.Forms.Panel
        Me.rbn_CustomerNo = New System.Windows.Forms.RadioButton
        Me.rbn_CustomerYes = New System.Windows.Forms.RadioButton
        Me.lbl_Customer = New System.Windows.Forms.Label
        Me.pnl_Vendor = New System.Windows.Forms.Panel
        Me.rbn_VendorNo = New System.Windows.Forms.RadioButton
        Me.rbn_VendorYes = New System.Windows.Forms.RadioButton
        Me.lbl_Vendor = New System.Windows.Forms.Label
        Me.pnl_Account = New System.Windows.Forms.Panel
        Me.rbn_AccountYes = New System.Windows.Forms.RadioButton
        Me.rbn_AccountNo = New System.Windows.Forms.RadioButton
        Me.lbl_Account = New System.Windows.Forms.Label
        Me.pnl_Employee = New System.Windows.Forms.Panel
        Me.rbn_EmployeeNo = New System.Windows.Forms.RadioButton
        Me.rbn_EmployeeYes = New System.Windows.Forms.RadioButton
        Me.lbl_Employee = New System.Windows.Forms.Label
        Me.lbl_ScannerConfig = New System.Windows.Forms.Label
        Me.gbx_ScannerSetting = New System.Windows.Forms.GroupBox
        Me.lbl_ScannerName = New System.Windows.Forms.Label
        Me.lbl_ADFSupport = New System.Windows.Forms.Label
        Me.btn_SelectSource = New System.Windows.Forms.Button
        Me.lbl_GeneralConfig = New System.Windows.Forms.Label
        Me.TabPage_Advanced = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbl_Advanced_StartNewTurboFolder = New System.Windows.Forms.Label
        Me.btn_AutomationSettingTurboFolderRecreate = New System.Windows.Forms.Button
        Me.gbx_AfterLinkAction = New System.Windows.Forms.GroupBox
        Me.cbx_AfterLinkEnable = New System.Windows.Forms.CheckBox
        Me.lbl_AfterLinkNameChange = New System.Windows.Forms.Label
        Me.pnl_AfterLinkNameChange = New System.Windows.Forms.Panel
        Me.cbb_AfterLinkMyOwnName3 = New System.Windows.Forms.ComboBox
        Me.cbb_AfterLinkMyOwnName2 = New System.Windows.Forms.ComboBox
        Me.cbb_AfterLinkMyOwnName1 = New System.Windows.Forms.ComboBox
        Me.lbl_AfterLinkDash2 = New System.Windows.Forms.Label
        Me.lbl_AfterLinkDash1 = New System.Windows.Forms.Label
        Me.rbn_AfterLinkAutoRename = New System.Windows.Forms.RadioButton
        Me.rbn_AfterLinkKeepTheSame = New System.Windows.Forms.RadioButton
        Me.rbn_AfterLinkMyOwnName = New System.Windows.Forms.RadioButton
        Me.lbl_AfterLinkMethod = New System.Windows.Forms.Label
        Me.lbl_AfterLinkFileSelection = New System.Windows.Forms.Label
        Me.pnl_AfterLinkFileSelection = New System.Windows.Forms.Panel
        Me.rbn_AfterLinkUserSelection = New System.Windows.Forms.RadioButton
        Me.rbn_AfterLinkAllLinkedFiles = New System.Windows.Forms.RadioButton
        Me.pnl_AfterLinkMethod = New System.Windows.Forms.Panel
        Me.rbn_AfterLinkActionCopyTo = New System.Windows.Forms.RadioButton
        Me.rbn_AfterLinkActionMoveTo = New System.Windows.Forms.RadioButton
        Me.btn_AfterLinkLocationBrowse = New System.Windows.Forms.Button
        Me.tbx_AfterLinkLocation = New System.Windows.Forms.TextBox
        Me.lbl_AfterLinkLocation = New System.Windows.Forms.Label
        Me.gbx_AutomationSetting = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbx_AutomationSettingTurboFolderMapping = New System.Windows.Forms.CheckBox
        Me.lbl_AutomationSettingTurboFolderStructure = New System.Windows.Forms.Label
        Me.lbl_AutomationSettingRootOfTurboFolderMapping = New System.Windows.Forms.Label
        Me.tbx_AutomationSettingRootOfTurboFolderMapping = New System.Windows.Forms.TextBox
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse = New System.Windows.Forms.Button
        Me.cbx_AutomationSettingTurboFolder = New System.Windows.Forms.CheckBox
        Me.lbl_AutomationSettingRootOfTurboFolder = New System.Windows.Forms.Label
        Me.tbx_AutomationSettingRootOfTurboFolder = New System.Windows.Forms.TextBox
        Me.btn_AutomationSettingRootOfTurboFolderBrowse = New System.Windows.Forms.Button
        Me.btn_AutomationSettingTruboStruct = New System.Windows.Forms.Button
        Me.gbx_ToBeLinkedFrom = New System.Windows.Forms.GroupBox
        Me.btn_ToBeLinkedFromBrowse = New System.Windows.Forms.Button
        Me.tbx_ToBeLinkedFromLocation = New System.Windows.Forms.TextBox
        Me.lbl_ToBeLinkedFromLocation = New System.Windows.Forms.Label
        Me.gbx_TurboNameAfterScan = New System.Windows.Forms.GroupBox
        Me.cbb_AutoNameFileType = New System.Windows.Forms.ComboBox
        Me.lbl_AutoNameFileType = New System.Windows.Forms.Label
        Me.pnl_TurboScanName = New System.Windows.Forms.Panel
        Me.cbb_TurboNameMyOwnName3 = New System.Windows.Forms.ComboBox
        Me.cbb_TurboNameMyOwnName2 = New System.Windows.Forms.ComboBox
        Me.cbb_TurboNameMyOwnName1 = New System.Windows.Forms.ComboBox
        Me.rbn_TurboScanMyOwnName = New System.Windows.Forms.RadioButton
        Me.rbn_TurboScanAutoRename = New System.Windows.Forms.RadioButton
        Me.lbl_TurboScanDash2 = New System.Windows.Forms.Label
        Me.lbl_TurboScanDash1 = New System.Windows.Forms.Label
        Me.btn_TurboScanAutoDropLocationBrowse = New System.Windows.Forms.Button
        Me.tbx_TurboScanAutoDropLocation = New System.Windows.Forms.TextBox
        Me.cbx_TurboScanUseTurboName = New System.Windows.Forms.CheckBox
        Me.cbx_TurboScanAutoDrop = New System.Windows.Forms.CheckBox
        Me.TabPage_UserControl = New System.Windows.Forms.TabPage
        Me.lbl_UserControl_ServerVersion = New System.Windows.Forms.Label
        Me.rbn_UserControl_SelectiveUser = New System.Windows.Forms.RadioButton
        Me.rbn_UserControl_AllUser = New System.Windows.Forms.RadioButton
        Me.gbx_UserContro_UserSelection = New System.Windows.Forms.GroupBox
        Me.lvw_UserControl_UserList = New System.Windows.Forms.ListView
        Me.btn_UserContro_Remove = New System.Windows.Forms.Button
        Me.btn_UserContro_Add = New System.Windows.Forms.Button
        Me.lbl_UserName = New System.Windows.Forms.Label
        Me.tbx_UserControl_UserName = New System.Windows.Forms.TextBox
        Me.gbx_MisSetting.SuspendLayout()
        Me.TabControl_Config.SuspendLayout()
        Me.TabPage_General.SuspendLayout()
        Me.gbx_TxnPrompt.SuspendLayout()
        Me.gbx_ListPrompt.SuspendLayout()
        Me.pnl_Item.SuspendLayout()
        Me.pnl_OtherNames.SuspendLayout()
        Me.pnl_Customer.SuspendLayout()
        Me.pnl_Vendor.SuspendLayout()
        Me.pnl_Account.SuspendLayout()
        Me.pnl_Employee.SuspendLayout()
        Me.gbx_ScannerSetting.SuspendLayout()
        Me.TabPage_Advanced.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbx_AfterLinkAction.SuspendLayout()
        Me.pnl_AfterLinkNameChange.SuspendLayout()
        Me.pnl_AfterLinkFileSelection.SuspendLayout()
        Me.pnl_AfterLinkMethod.SuspendLayout()
        Me.gbx_AutomationSetting.SuspendLayout()
        Me.gbx_ToBeLinkedFrom.SuspendLayout()
        Me.gbx_TurboNameAfterScan.SuspendLayout()
        Me.pnl_TurboScanName.SuspendLayout()
        Me.TabPage_UserControl.SuspendLayout()
        Me.gbx_UserContro_UserSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbx_MisSetting
        '
        Me.gbx_MisSetting.BackColor = System.Drawing.Color.Transparent
        Me.gbx_MisSetting.Controls.Add(Me.cbx_AlwaysTop)
        Me.gbx_MisSetting.Location = New System.Drawing.Point(24, 80)
        Me.gbx_MisSetting.Name = "gbx_MisSetting"
        Me.gbx_MisSetting.Size = New System.Drawing.Size(376, 56)
        Me.gbx_MisSetting.TabIndex = 2
        Me.gbx_MisSetting.TabStop = False
        Me.gbx_MisSetting.Text = "Visual"
        '
        'cbx_AlwaysTop
        '
        Me.cbx_AlwaysTop.Location = New System.Drawing.Point(16, 24)
        Me.cbx_AlwaysTop.Name = "cbx_AlwaysTop"
        Me.cbx_AlwaysTop.Size = New System.Drawing.Size(128, 16)
        Me.cbx_AlwaysTop.TabIndex = 4
        Me.cbx_AlwaysTop.Text = "Always on Top"
        '
        'btn_Apply
        '
        Me.btn_Apply.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Apply.Location = New System.Drawing.Point(744, 472)
        Me.btn_Apply.Name = "btn_Apply"
        Me.btn_Apply.Size = New System.Drawing.Size(64, 24)
        Me.btn_Apply.TabIndex = 7
        Me.btn_Apply.Text = "Apply"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(672, 472)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(64, 24)
        Me.btn_Cancel.TabIndex = 6
        Me.btn_Cancel.Text = "Cancel"
        '
        'btn_OK
        '
        Me.btn_OK.BackColor = System.Drawing.SystemColors.Control
        Me.btn_OK.Location = New System.Drawing.Point(600, 472)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(64, 24)
        Me.btn_OK.TabIndex = 5
        Me.btn_OK.Text = "OK"
        '
        'TabControl_Config
        '
        Me.TabControl_Config.Controls.Add(Me.TabPage_General)
        Me.TabControl_Config.Controls.Add(Me.TabPage_Advanced)
        Me.TabControl_Config.Controls.Add(Me.TabPage_UserControl)
        Me.TabControl_Config.Location = New System.Drawing.Point(8, 8)
        Me.TabControl_Config.Name = "TabControl_Config"
        Me.TabControl_Config.SelectedIndex = 0
        Me.TabControl_Config.Size = New System.Drawing.Size(816, 456)
        Me.TabControl_Config.TabIndex = 8
        '
        'TabPage_General
        '
        Me.TabPage_General.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage_General.Controls.Add(Me.lbl_PromptControl)
        Me.TabPage_General.Controls.Add(Me.gbx_TxnPrompt)
        Me.TabPage_General.Controls.Add(Me.gbx_ListPrompt)
        Me.TabPage_General.Controls.Add(Me.lbl_ScannerConfig)
        Me.TabPage_General.Controls.Add(Me.gbx_ScannerSetting)
        Me.TabPage_General.Controls.Add(Me.lbl_GeneralConfig)
        Me.TabPage_General.Controls.Add(Me.gbx_MisSetting)
        Me.TabPage_General.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_General.Name = "TabPage_General"
        Me.TabPage_General.Size = New System.Drawing.Size(808, 430)
        Me.TabPage_General.TabIndex = 0
        Me.TabPage_General.Text = "General"
        '
        'lbl_PromptControl
        '
        Me.lbl_PromptControl.Location = New System.Drawing.Point(416, 48)
        Me.lbl_PromptControl.Name = "lbl_PromptControl"
        Me.lbl_PromptControl.Size = New System.Drawing.Size(220, 16)
        Me.lbl_PromptControl.TabIndex = 18
        Me.lbl_PromptControl.Text = "Prompt Control at 'Save'"
        Me.lbl_PromptControl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbx_TxnPrompt
        '
        Me.gbx_TxnPrompt.Controls.Add(Me.rbn_TxnYes)
        Me.gbx_TxnPrompt.Controls.Add(Me.rbn_TxnNo)
        Me.gbx_TxnPrompt.Location = New System.Drawing.Point(424, 280)
        Me.gbx_TxnPrompt.Name = "gbx_TxnPrompt"
        Me.gbx_TxnPrompt.Size = New System.Drawing.Size(372, 48)
        Me.gbx_TxnPrompt.TabIndex = 17
        Me.gbx_TxnPrompt.TabStop = False
        Me.gbx_TxnPrompt.Text = "Show Transaction Prompt"
        '
        'rbn_TxnYes
        '
        Me.rbn_TxnYes.Location = New System.Drawing.Point(24, 16)
        Me.rbn_TxnYes.Name = "rbn_TxnYes"
        Me.rbn_TxnYes.Size = New System.Drawing.Size(96, 24)
        Me.rbn_TxnYes.TabIndex = 12
        Me.rbn_TxnYes.Text = "Yes"
        '
        'rbn_TxnNo
        '
        Me.rbn_TxnNo.Location = New System.Drawing.Point(136, 16)
        Me.rbn_TxnNo.Name = "rbn_TxnNo"
        Me.rbn_TxnNo.Size = New System.Drawing.Size(128, 24)
        Me.rbn_TxnNo.TabIndex = 13
        Me.rbn_TxnNo.Text = "No"
        '
        'gbx_ListPrompt
        '
        Me.gbx_ListPrompt.Controls.Add(Me.rbn_ListYes)
        Me.gbx_ListPrompt.Controls.Add(Me.rbn_ListNo)
        Me.gbx_ListPrompt.Controls.Add(Me.rbn_ListDetail)
        Me.gbx_ListPrompt.Controls.Add(Me.pnl_Item)
        Me.gbx_ListPrompt.Controls.Add(Me.pnl_OtherNames)
        Me.gbx_ListPrompt.Controls.Add(Me.pnl_Customer)
        Me.gbx_ListPrompt.Controls.Add(Me.pnl_Vendor)
        Me.gbx_ListPrompt.Controls.Add(Me.pnl_Account)
        Me.gbx_ListPrompt.Controls.Add(Me.pnl_Employee)
        Me.gbx_ListPrompt.Location = New System.Drawing.Point(424, 80)
        Me.gbx_ListPrompt.Name = "gbx_ListPrompt"
        Me.gbx_ListPrompt.Size = New System.Drawing.Size(372, 184)
        Me.gbx_ListPrompt.TabIndex = 16
        Me.gbx_ListPrompt.TabStop = False
        Me.gbx_ListPrompt.Text = "Show List Prompt"
        '
        'rbn_ListYes
        '
        Me.rbn_ListYes.Location = New System.Drawing.Point(24, 16)
        Me.rbn_ListYes.Name = "rbn_ListYes"
        Me.rbn_ListYes.Size = New System.Drawing.Size(96, 24)
        Me.rbn_ListYes.TabIndex = 10
        Me.rbn_ListYes.Text = "Yes"
        '
        'rbn_ListNo
        '
        Me.rbn_ListNo.Location = New System.Drawing.Point(136, 16)
        Me.rbn_ListNo.Name = "rbn_ListNo"
        Me.rbn_ListNo.Size = New System.Drawing.Size(128, 24)
        Me.rbn_ListNo.TabIndex = 11
        Me.rbn_ListNo.Text = "No"
        '
        'rbn_ListDetail
        '
        Me.rbn_ListDetail.Location = New System.Drawing.Point(24, 40)
        Me.rbn_ListDetail.Name = "rbn_ListDetail"
        Me.rbn_ListDetail.Size = New System.Drawing.Size(96, 24)
        Me.rbn_ListDetail.TabIndex = 12
        Me.rbn_ListDetail.Text = "Detail Setting"
        '
        'pnl_Item
        '
        Me.pnl_Item.Controls.Add(Me.rbn_ItemYes)
        Me.pnl_Item.Controls.Add(Me.rbn_ItemNo)
        Me.pnl_Item.Controls.Add(Me.lbl_Item)
        Me.pnl_Item.Location = New System.Drawing.Point(24, 88)
        Me.pnl_Item.Name = "pnl_Item"
        Me.pnl_Item.Size = New System.Drawing.Size(296, 16)
        Me.pnl_Item.TabIndex = 3
        '
        'rbn_ItemYes
        '
        Me.rbn_ItemYes.Location = New System.Drawing.Point(112, 0)
        Me.rbn_ItemYes.Name = "rbn_ItemYes"
        Me.rbn_ItemYes.Size = New System.Drawing.Size(56, 16)
        Me.rbn_ItemYes.TabIndex = 7
        Me.rbn_ItemYes.Text = "Yes"
        '
        'rbn_ItemNo
        '
        Me.rbn_ItemNo.Location = New System.Drawing.Point(200, 0)
        Me.rbn_ItemNo.Name = "rbn_ItemNo"
        Me.rbn_ItemNo.Size = New System.Drawing.Size(56, 16)
        Me.rbn_ItemNo.TabIndex = 8
        Me.rbn_ItemNo.Text = "No"
        '
        'lbl_Item
        '
        Me.lbl_Item.Location = New System.Drawing.Point(8, 0)
        Me.lbl_Item.Name = "lbl_Item"
        Me.lbl_Item.Size = New System.Drawing.Size(88, 16)
        Me.lbl_Item.TabIndex = 3
        Me.lbl_Item.Text = "- Item"
        '
        'pnl_OtherNames
        '
        Me.pnl_OtherNames.Controls.Add(Me.rbn_OtherNamesNo)
        Me.pnl_OtherNames.Controls.Add(Me.rbn_OtherNamesYes)
        Me.pnl_OtherNames.Controls.Add(Me.lbl_OtherNames)
        Me.pnl_OtherNames.Location = New System.Drawing.Point(24, 152)
        Me.pnl_OtherNames.Name = "pnl_OtherNames"
        Me.pnl_OtherNames.Size = New System.Drawing.Size(296, 16)
        Me.pnl_OtherNames.TabIndex = 9
        '
        'rbn_OtherNamesNo
        '
        Me.rbn_OtherNamesNo.Location = New System.Drawing.Point(200, 0)
        Me.rbn_OtherNamesNo.Name = "rbn_OtherNamesNo"
        Me.rbn_OtherNamesNo.Size = New System.Drawing.Size(56, 16)
        Me.rbn_OtherNamesNo.TabIndex = 9
        Me.rbn_OtherNamesNo.Text = "No"
        '
        'rbn_OtherNamesYes
        '
        Me.rbn_OtherNamesYes.Location = New System.Drawing.Point(112, 0)
        Me.rbn_OtherNamesYes.Name = "rbn_OtherNamesYes"
        Me.rbn_OtherNamesYes.Size = New System.Drawing.Size(56, 16)
        Me.rbn_OtherNamesYes.TabIndex = 7
        Me.rbn_OtherNamesYes.Text = "Yes"
        '
        'lbl_OtherNames
        '
        Me.lbl_OtherNames.Location = New System.Drawing.Point(8, 0)
        Me.lbl_OtherNames.Name = "lbl_OtherNames"
        Me.lbl_OtherNames.Size = New System.Drawing.Size(80, 16)
        Me.lbl_OtherNames.TabIndex = 3
        Me.lbl_OtherNames.Text = "- Other Names"
        '
        'pnl_Customer
        '
        Me.pnl_Customer.Controls.Add(Me.rbn_CustomerNo)
        Me.pnl_Customer.Controls.Add(Me.rbn_CustomerYes)
        Me.pnl_Customer.Controls.Add(Me.lbl_Customer)
        Me.pnl_Customer.Location = New System.Drawing.Point(24, 104)
        Me.pnl_Customer.Name = "pnl_Customer"
        Me.pnl_Customer.Size = New System.Drawing.Size(296, 16)
        Me.pnl_Customer.TabIndex = 4
        '
        'rbn_CustomerNo
        '
        Me.rbn_CustomerNo.Location = New System.Drawing.Point(200, 0)
        Me.rbn_CustomerNo.Name = "rbn_CustomerNo"
        Me.rbn_CustomerNo.Size = New System.Drawing.Size(56, 16)
        Me.rbn_CustomerNo.TabIndex = 9
        Me.rbn_CustomerNo.Text = "No"
        '
        'rbn_CustomerYes
        '
        Me.rbn_CustomerYes.Location = New System.Drawing.Point(112, 0)
        Me.rbn_CustomerYes.Name = "rbn_CustomerYes"
        Me.rbn_CustomerYes.Size = New System.Drawing.Size(56, 16)
        Me.rbn_CustomerYes.TabIndex = 7
        Me.rbn_CustomerYes.Text = "Yes"
        '
        'lbl_Customer
        '
        Me.lbl_Customer.Location = New System.Drawing.Point(8, 0)
        Me.lbl_Customer.Name = "lbl_Customer"
        Me.lbl_Customer.Size = New System.Drawing.Size(80, 16)
        Me.lbl_Customer.TabIndex = 3
        Me.lbl_Customer.Text = "- Customer"
        '
        'pnl_Vendor
        '
        Me.pnl_Vendor.Controls.Add(Me.rbn_VendorNo)
        Me.pnl_Vendor.Controls.Add(Me.rbn_VendorYes)
        Me.pnl_Vendor.Controls.Add(Me.lbl_Vendor)
        Me.pnl_Vendor.Location = New System.Drawing.Point(24, 120)
        Me.pnl_Vendor.Name = "pnl_Vendor"
        Me.pnl_Vendor.Size = New System.Drawing.Size(296, 16)
        Me.pnl_Vendor.TabIndex = 5
        '
        'rbn_VendorNo
        '
        Me.rbn_VendorNo.Location = New System.Drawing.Point(200, 0)
        Me.rbn_VendorNo.Name = "rbn_VendorNo"
        Me.rbn_VendorNo.Size = New System.Drawing.Size(56, 16)
        Me.rbn_VendorNo.TabIndex = 9
        Me.rbn_VendorNo.Text = "No"
        '
        'rbn_VendorYes
        '
        Me.rbn_VendorYes.Location = New System.Drawing.Point(112, 0)
        Me.rbn_VendorYes.Name = "rbn_VendorYes"
        Me.rbn_VendorYes.Size = New System.Drawing.Size(56, 16)
        Me.rbn_VendorYes.TabIndex = 7
        Me.rbn_VendorYes.Text = "Yes"
        '
        'lbl_Vendor
        '
        Me.lbl_Vendor.Location = New System.Drawing.Point(8, 0)
        Me.lbl_Vendor.Name = "lbl_Vendor"
        Me.lbl_Vendor.Size = New System.Drawing.Size(80, 16)
        Me.lbl_Vendor.TabIndex = 4
        Me.lbl_Vendor.Text = "- Vendor"
        '
        'pnl_Account
        '
        Me.pnl_Account.Controls.Add(Me.rbn_AccountYes)
        Me.pnl_Account.Controls.Add(Me.rbn_AccountNo)
        Me.pnl_Account.Controls.Add(Me.lbl_Account)
        Me.pnl_Account.Location = New System.Drawing.Point(24, 72)
        Me.pnl_Account.Name = "pnl_Account"
        Me.pnl_Account.Size = New System.Drawing.Size(296, 16)
        Me.pnl_Account.TabIndex = 2
        '
        'rbn_AccountYes
        '
        Me.rbn_AccountYes.Location = New System.Drawing.Point(112, 0)
        Me.rbn_AccountYes.Name = "rbn_AccountYes"
        Me.rbn_AccountYes.Size = New System.Drawing.Size(56, 16)
        Me.rbn_AccountYes.TabIndex = 5
        Me.rbn_AccountYes.Text = "Yes"
        '
        'rbn_AccountNo
        '
        Me.rbn_AccountNo.Location = New System.Drawing.Point(200, 0)
        Me.rbn_AccountNo.Name = "rbn_AccountNo"
        Me.rbn_AccountNo.Size = New System.Drawing.Size(56, 16)
        Me.rbn_AccountNo.TabIndex = 6
        Me.rbn_AccountNo.Text = "No"
        '
        'lbl_Account
        '
        Me.lbl_Account.Location = New System.Drawing.Point(8, 0)
        Me.lbl_Account.Name = "lbl_Account"
        Me.lbl_Account.Size = New System.Drawing.Size(88, 16)
        Me.lbl_Account.TabIndex = 3
        Me.lbl_Account.Text = "- Account"
        '
        'pnl_Employee
        '
        Me.pnl_Employee.Controls.Add(Me.rbn_EmployeeNo)
        Me.pnl_Employee.Controls.Add(Me.rbn_EmployeeYes)
        Me.pnl_Employee.Controls.Add(Me.lbl_Employee)
        Me.pnl_Employee.Location = New System.Drawing.Point(24, 136)
        Me.pnl_Employee.Name = "pnl_Employee"
        Me.pnl_Employee.Size = New System.Drawing.Size(296, 16)
        Me.pnl_Employee.TabIndex = 6
        '
        'rbn_EmployeeNo
        '
        Me.rbn_EmployeeNo.Location = New System.Drawing.Point(200, 0)
        Me.rbn_EmployeeNo.Name = "rbn_EmployeeNo"
        Me.rbn_EmployeeNo.Size = New System.Drawing.Size(56, 16)
        Me.rbn_EmployeeNo.TabIndex = 9
        Me.rbn_EmployeeNo.Text = "No"
        '
        'rbn_EmployeeYes
        '
        Me.rbn_EmployeeYes.Location = New System.Drawing.Point(112, 0)
        Me.rbn_EmployeeYes.Name = "rbn_EmployeeYes"
        Me.rbn_EmployeeYes.Size = New System.Drawing.Size(56, 16)
        Me.rbn_EmployeeYes.TabIndex = 7
        Me.rbn_EmployeeYes.Text = "Yes"
        '
        'lbl_Employee
        '
        Me.lbl_Employee.Location = New System.Drawing.Point(8, 0)
        Me.lbl_Employee.Name = "lbl_Employee"
        Me.lbl_Employee.Size = New System.Drawing.Size(80, 16)
        Me.lbl_Employee.TabIndex = 3
        Me.lbl_Employee.Text = "- Employee"
        '
        'lbl_ScannerConfig
        '
        Me.lbl_ScannerConfig.Location = New System.Drawing.Point(16, 184)
        Me.lbl_ScannerConfig.Name = "lbl_ScannerConfig"
        Me.lbl_ScannerConfig.Size = New System.Drawing.Size(136, 16)
        Me.lbl_ScannerConfig.TabIndex = 15
        Me.lbl_ScannerConfig.Text = "Scanner Configuration"
        Me.lbl_ScannerConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbx_ScannerSetting
        '
        Me.gbx_ScannerSetting.BackColor = System.Drawing.Color.Transparent
        Me.gbx_ScannerSetting.Controls.Add(Me.lbl_ScannerName)
        Me.gbx_ScannerSetting.Controls.Add(Me.lbl_ADFSupport)
        Me.gbx_ScannerSetting.Controls.Add(Me.btn_SelectSource)
        Me.gbx_ScannerSetting.Location = New System.Drawing.Point(24, 216)
        Me.gbx_ScannerSetting.Name = "gbx_ScannerSetting"
        Me.gbx_ScannerSetting.Size = New System.Drawing.Size(376, 112)
        Me.gbx_ScannerSetting.TabIndex = 14
        Me.gbx_ScannerSetting.TabStop = False
        Me.gbx_ScannerSetting.Text = "Scanner Setting"
        '
        'lbl_ScannerName
        '
        Me.lbl_ScannerName.Location = New System.Drawing.Point(8, 24)
        Me.lbl_ScannerName.Name = "lbl_ScannerName"
        Me.lbl_ScannerName.Size = New System.Drawing.Size(344, 16)
        Me.lbl_ScannerName.TabIndex = 4
        Me.lbl_ScannerName.Text = "Scanner: "
        '
        'lbl_ADFSupport
        '
        Me.lbl_ADFSupport.Location = New System.Drawing.Point(8, 48)
        Me.lbl_ADFSupport.Name = "lbl_ADFSupport"
        Me.lbl_ADFSupport.Size = New System.Drawing.Size(344, 16)
        Me.lbl_ADFSupport.TabIndex = 3
        Me.lbl_ADFSupport.Text = "Automatic Feeder:"
        '
        'btn_SelectSource
        '
        Me.btn_SelectSource.BackColor = System.Drawing.SystemColors.Control
        Me.btn_SelectSource.Location = New System.Drawing.Point(144, 80)
        Me.btn_SelectSource.Name = "btn_SelectSource"
        Me.btn_SelectSource.Size = New System.Drawing.Size(96, 24)
        Me.btn_SelectSource.TabIndex = 2
        Me.btn_SelectSource.Text = "Select Scanner"
        '
        'lbl_GeneralConfig
        '
        Me.lbl_GeneralConfig.Location = New System.Drawing.Point(16, 48)
        Me.lbl_GeneralConfig.Name = "lbl_GeneralConfig"
        Me.lbl_GeneralConfig.Size = New System.Drawing.Size(136, 16)
        Me.lbl_GeneralConfig.TabIndex = 12
        Me.lbl_GeneralConfig.Text = "General Configuration"
        Me.lbl_GeneralConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage_Advanced
        '
        Me.TabPage_Advanced.Controls.Add(Me.GroupBox1)
        Me.TabPage_Advanced.Controls.Add(Me.gbx_AfterLinkAction)
        Me.TabPage_Advanced.Controls.Add(Me.gbx_AutomationSetting)
        Me.TabPage_Advanced.Controls.Add(Me.gbx_ToBeLinkedFrom)
        Me.TabPage_Advanced.Controls.Add(Me.gbx_TurboNameAfterScan)
        Me.TabPage_Advanced.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Advanced.Name = "TabPage_Advanced"
        Me.TabPage_Advanced.Size = New System.Drawing.Size(808, 430)
        Me.TabPage_Advanced.TabIndex = 3
        Me.TabPage_Advanced.Text = "Advanced"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl_Advanced_StartNewTurboFolder)
        Me.GroupBox1.Controls.Add(Me.btn_AutomationSettingTurboFolderRecreate)
        Me.GroupBox1.Location = New System.Drawing.Point(544, 272)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 64)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        '
        'lbl_Advanced_StartNewTurboFolder
        '
        Me.lbl_Advanced_StartNewTurboFolder.Location = New System.Drawing.Point(16, 24)
        Me.lbl_Advanced_StartNewTurboFolder.Name = "lbl_Advanced_StartNewTurboFolder"
        Me.lbl_Advanced_StartNewTurboFolder.Size = New System.Drawing.Size(152, 20)
        Me.lbl_Advanced_StartNewTurboFolder.TabIndex = 125
        Me.lbl_Advanced_StartNewTurboFolder.Text = "Start a new TurboFolder"
        Me.lbl_Advanced_StartNewTurboFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_AutomationSettingTurboFolderRecreate
        '
        Me.btn_AutomationSettingTurboFolderRecreate.BackColor = System.Drawing.SystemColors.Control
        Me.btn_AutomationSettingTurboFolderRecreate.Location = New System.Drawing.Point(168, 24)
        Me.btn_AutomationSettingTurboFolderRecreate.Name = "btn_AutomationSettingTurboFolderRecreate"
        Me.btn_AutomationSettingTurboFolderRecreate.Size = New System.Drawing.Size(64, 20)
        Me.btn_AutomationSettingTurboFolderRecreate.TabIndex = 124
        Me.btn_AutomationSettingTurboFolderRecreate.Text = "Create"
        '
        'gbx_AfterLinkAction
        '
        Me.gbx_AfterLinkAction.Controls.Add(Me.cbx_AfterLinkEnable)
        Me.gbx_AfterLinkAction.Controls.Add(Me.lbl_AfterLinkNameChange)
        Me.gbx_AfterLinkAction.Controls.Add(Me.pnl_AfterLinkNameChange)
        Me.gbx_AfterLinkAction.Controls.Add(Me.lbl_AfterLinkMethod)
        Me.gbx_AfterLinkAction.Controls.Add(Me.lbl_AfterLinkFileSelection)
        Me.gbx_AfterLinkAction.Controls.Add(Me.pnl_AfterLinkFileSelection)
        Me.gbx_AfterLinkAction.Controls.Add(Me.pnl_AfterLinkMethod)
        Me.gbx_AfterLinkAction.Controls.Add(Me.btn_AfterLinkLocationBrowse)
        Me.gbx_AfterLinkAction.Controls.Add(Me.tbx_AfterLinkLocation)
        Me.gbx_AfterLinkAction.Controls.Add(Me.lbl_AfterLinkLocation)
        Me.gbx_AfterLinkAction.Location = New System.Drawing.Point(8, 224)
        Me.gbx_AfterLinkAction.Name = "gbx_AfterLinkAction"
        Me.gbx_AfterLinkAction.Size = New System.Drawing.Size(528, 200)
        Me.gbx_AfterLinkAction.TabIndex = 26
        Me.gbx_AfterLinkAction.TabStop = False
        Me.gbx_AfterLinkAction.Text = "Save Options"
        '
        'cbx_AfterLinkEnable
        '
        Me.cbx_AfterLinkEnable.Location = New System.Drawing.Point(16, 24)
        Me.cbx_AfterLinkEnable.Name = "cbx_AfterLinkEnable"
        Me.cbx_AfterLinkEnable.Size = New System.Drawing.Size(208, 16)
        Me.cbx_AfterLinkEnable.TabIndex = 127
        Me.cbx_AfterLinkEnable.Text = "Enable Save Options"
        '
        'lbl_AfterLinkNameChange
        '
        Me.lbl_AfterLinkNameChange.Location = New System.Drawing.Point(24, 128)
        Me.lbl_AfterLinkNameChange.Name = "lbl_AfterLinkNameChange"
        Me.lbl_AfterLinkNameChange.Size = New System.Drawing.Size(96, 20)
        Me.lbl_AfterLinkNameChange.TabIndex = 126
        Me.lbl_AfterLinkNameChange.Text = "Rename Option"
        Me.lbl_AfterLinkNameChange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnl_AfterLinkNameChange
        '
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.cbb_AfterLinkMyOwnName3)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.cbb_AfterLinkMyOwnName2)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.cbb_AfterLinkMyOwnName1)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.lbl_AfterLinkDash2)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.lbl_AfterLinkDash1)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.rbn_AfterLinkAutoRename)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.rbn_AfterLinkKeepTheSame)
        Me.pnl_AfterLinkNameChange.Controls.Add(Me.rbn_AfterLinkMyOwnName)
        Me.pnl_AfterLinkNameChange.Location = New System.Drawing.Point(128, 128)
        Me.pnl_AfterLinkNameChange.Name = "pnl_AfterLinkNameChange"
        Me.pnl_AfterLinkNameChange.Size = New System.Drawing.Size(392, 64)
        Me.pnl_AfterLinkNameChange.TabIndex = 125
        '
        'cbb_AfterLinkMyOwnName3
        '
        Me.cbb_AfterLinkMyOwnName3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_AfterLinkMyOwnName3.Location = New System.Drawing.Point(296, 40)
        Me.cbb_AfterLinkMyOwnName3.Name = "cbb_AfterLinkMyOwnName3"
        Me.cbb_AfterLinkMyOwnName3.Size = New System.Drawing.Size(80, 21)
        Me.cbb_AfterLinkMyOwnName3.TabIndex = 121
        '
        'cbb_AfterLinkMyOwnName2
        '
        Me.cbb_AfterLinkMyOwnName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_AfterLinkMyOwnName2.Location = New System.Drawing.Point(200, 40)
        Me.cbb_AfterLinkMyOwnName2.Name = "cbb_AfterLinkMyOwnName2"
        Me.cbb_AfterLinkMyOwnName2.Size = New System.Drawing.Size(80, 21)
        Me.cbb_AfterLinkMyOwnName2.TabIndex = 119
        '
        'cbb_AfterLinkMyOwnName1
        '
        Me.cbb_AfterLinkMyOwnName1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_AfterLinkMyOwnName1.Location = New System.Drawing.Point(104, 40)
        Me.cbb_AfterLinkMyOwnName1.Name = "cbb_AfterLinkMyOwnName1"
        Me.cbb_AfterLinkMyOwnName1.Size = New System.Drawing.Size(80, 21)
        Me.cbb_AfterLinkMyOwnName1.TabIndex = 117
        '
        'lbl_AfterLinkDash2
        '
        Me.lbl_AfterLinkDash2.Location = New System.Drawing.Point(280, 40)
        Me.lbl_AfterLinkDash2.Name = "lbl_AfterLinkDash2"
        Me.lbl_AfterLinkDash2.Size = New System.Drawing.Size(16, 21)
        Me.lbl_AfterLinkDash2.TabIndex = 120
        Me.lbl_AfterLinkDash2.Text = "-"
        Me.lbl_AfterLinkDash2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_AfterLinkDash1
        '
        Me.lbl_AfterLinkDash1.Location = New System.Drawing.Point(184, 40)
        Me.lbl_AfterLinkDash1.Name = "lbl_AfterLinkDash1"
        Me.lbl_AfterLinkDash1.Size = New System.Drawing.Size(16, 21)
        Me.lbl_AfterLinkDash1.TabIndex = 118
        Me.lbl_AfterLinkDash1.Text = "-"
        Me.lbl_AfterLinkDash1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbn_AfterLinkAutoRename
        '
        Me.rbn_AfterLinkAutoRename.Location = New System.Drawing.Point(8, 0)
        Me.rbn_AfterLinkAutoRename.Name = "rbn_AfterLinkAutoRename"
        Me.rbn_AfterLinkAutoRename.Size = New System.Drawing.Size(376, 20)
        Me.rbn_AfterLinkAutoRename.TabIndex = 113
        Me.rbn_AfterLinkAutoRename.Text = "Let SourceLink generate a name for me [eg: Jan0106.Invoice45.$100]"
        '
        'rbn_AfterLinkKeepTheSame
        '
        Me.rbn_AfterLinkKeepTheSame.Location = New System.Drawing.Point(8, 16)
        Me.rbn_AfterLinkKeepTheSame.Name = "rbn_AfterLinkKeepTheSame"
        Me.rbn_AfterLinkKeepTheSame.Size = New System.Drawing.Size(136, 28)
        Me.rbn_AfterLinkKeepTheSame.TabIndex = 114
        Me.rbn_AfterLinkKeepTheSame.Text = "Keep the same name"
        '
        'rbn_AfterLinkMyOwnName
        '
        Me.rbn_AfterLinkMyOwnName.Location = New System.Drawing.Point(8, 40)
        Me.rbn_AfterLinkMyOwnName.Name = "rbn_AfterLinkMyOwnName"
        Me.rbn_AfterLinkMyOwnName.Size = New System.Drawing.Size(104, 20)
        Me.rbn_AfterLinkMyOwnName.TabIndex = 122
        Me.rbn_AfterLinkMyOwnName.Text = "My Own Name"
        '
        'lbl_AfterLinkMethod
        '
        Me.lbl_AfterLinkMethod.Location = New System.Drawing.Point(24, 48)
        Me.lbl_AfterLinkMethod.Name = "lbl_AfterLinkMethod"
        Me.lbl_AfterLinkMethod.Size = New System.Drawing.Size(96, 16)
        Me.lbl_AfterLinkMethod.TabIndex = 124
        Me.lbl_AfterLinkMethod.Text = "Operation"
        Me.lbl_AfterLinkMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_AfterLinkFileSelection
        '
        Me.lbl_AfterLinkFileSelection.Location = New System.Drawing.Point(24, 104)
        Me.lbl_AfterLinkFileSelection.Name = "lbl_AfterLinkFileSelection"
        Me.lbl_AfterLinkFileSelection.Size = New System.Drawing.Size(96, 16)
        Me.lbl_AfterLinkFileSelection.TabIndex = 123
        Me.lbl_AfterLinkFileSelection.Text = "File Selection"
        Me.lbl_AfterLinkFileSelection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnl_AfterLinkFileSelection
        '
        Me.pnl_AfterLinkFileSelection.Controls.Add(Me.rbn_AfterLinkUserSelection)
        Me.pnl_AfterLinkFileSelection.Controls.Add(Me.rbn_AfterLinkAllLinkedFiles)
        Me.pnl_AfterLinkFileSelection.Location = New System.Drawing.Point(128, 104)
        Me.pnl_AfterLinkFileSelection.Name = "pnl_AfterLinkFileSelection"
        Me.pnl_AfterLinkFileSelection.Size = New System.Drawing.Size(392, 16)
        Me.pnl_AfterLinkFileSelection.TabIndex = 122
        '
        'rbn_AfterLinkUserSelection
        '
        Me.rbn_AfterLinkUserSelection.Location = New System.Drawing.Point(192, 0)
        Me.rbn_AfterLinkUserSelection.Name = "rbn_AfterLinkUserSelection"
        Me.rbn_AfterLinkUserSelection.Size = New System.Drawing.Size(96, 16)
        Me.rbn_AfterLinkUserSelection.TabIndex = 113
        Me.rbn_AfterLinkUserSelection.Text = "User Selection"
        '
        'rbn_AfterLinkAllLinkedFiles
        '
        Me.rbn_AfterLinkAllLinkedFiles.Location = New System.Drawing.Point(8, 0)
        Me.rbn_AfterLinkAllLinkedFiles.Name = "rbn_AfterLinkAllLinkedFiles"
        Me.rbn_AfterLinkAllLinkedFiles.Size = New System.Drawing.Size(168, 16)
        Me.rbn_AfterLinkAllLinkedFiles.TabIndex = 114
        Me.rbn_AfterLinkAllLinkedFiles.Text = "All Linked Files (No Folder)"
        '
        'pnl_AfterLinkMethod
        '
        Me.pnl_AfterLinkMethod.Controls.Add(Me.rbn_AfterLinkActionCopyTo)
        Me.pnl_AfterLinkMethod.Controls.Add(Me.rbn_AfterLinkActionMoveTo)
        Me.pnl_AfterLinkMethod.Location = New System.Drawing.Point(128, 48)
        Me.pnl_AfterLinkMethod.Name = "pnl_AfterLinkMethod"
        Me.pnl_AfterLinkMethod.Size = New System.Drawing.Size(392, 16)
        Me.pnl_AfterLinkMethod.TabIndex = 119
        '
        'rbn_AfterLinkActionCopyTo
        '
        Me.rbn_AfterLinkActionCopyTo.Location = New System.Drawing.Point(192, 0)
        Me.rbn_AfterLinkActionCopyTo.Name = "rbn_AfterLinkActionCopyTo"
        Me.rbn_AfterLinkActionCopyTo.Size = New System.Drawing.Size(72, 16)
        Me.rbn_AfterLinkActionCopyTo.TabIndex = 113
        Me.rbn_AfterLinkActionCopyTo.Text = "Copy to"
        '
        'rbn_AfterLinkActionMoveTo
        '
        Me.rbn_AfterLinkActionMoveTo.Location = New System.Drawing.Point(8, 0)
        Me.rbn_AfterLinkActionMoveTo.Name = "rbn_AfterLinkActionMoveTo"
        Me.rbn_AfterLinkActionMoveTo.Size = New System.Drawing.Size(136, 16)
        Me.rbn_AfterLinkActionMoveTo.TabIndex = 114
        Me.rbn_AfterLinkActionMoveTo.Text = "Move to"
        '
        'btn_AfterLinkLocationBrowse
        '
        Me.btn_AfterLinkLocationBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btn_AfterLinkLocationBrowse.Location = New System.Drawing.Point(432, 72)
        Me.btn_AfterLinkLocationBrowse.Name = "btn_AfterLinkLocationBrowse"
        Me.btn_AfterLinkLocationBrowse.Size = New System.Drawing.Size(64, 20)
        Me.btn_AfterLinkLocationBrowse.TabIndex = 109
        Me.btn_AfterLinkLocationBrowse.Text = "Browse"
        '
        'tbx_AfterLinkLocation
        '
        Me.tbx_AfterLinkLocation.Location = New System.Drawing.Point(152, 72)
        Me.tbx_AfterLinkLocation.Name = "tbx_AfterLinkLocation"
        Me.tbx_AfterLinkLocation.Size = New System.Drawing.Size(264, 20)
        Me.tbx_AfterLinkLocation.TabIndex = 111
        Me.tbx_AfterLinkLocation.TabStop = False
        Me.tbx_AfterLinkLocation.Text = ""
        '
        'lbl_AfterLinkLocation
        '
        Me.lbl_AfterLinkLocation.Location = New System.Drawing.Point(56, 72)
        Me.lbl_AfterLinkLocation.Name = "lbl_AfterLinkLocation"
        Me.lbl_AfterLinkLocation.Size = New System.Drawing.Size(80, 24)
        Me.lbl_AfterLinkLocation.TabIndex = 110
        Me.lbl_AfterLinkLocation.Text = "To Location:"
        Me.lbl_AfterLinkLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbx_AutomationSetting
        '
        Me.gbx_AutomationSetting.Controls.Add(Me.Label1)
        Me.gbx_AutomationSetting.Controls.Add(Me.cbx_AutomationSettingTurboFolderMapping)
        Me.gbx_AutomationSetting.Controls.Add(Me.lbl_AutomationSettingTurboFolderStructure)
        Me.gbx_AutomationSetting.Controls.Add(Me.lbl_AutomationSettingRootOfTurboFolderMapping)
        Me.gbx_AutomationSetting.Controls.Add(Me.tbx_AutomationSettingRootOfTurboFolderMapping)
        Me.gbx_AutomationSetting.Controls.Add(Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse)
        Me.gbx_AutomationSetting.Controls.Add(Me.cbx_AutomationSettingTurboFolder)
        Me.gbx_AutomationSetting.Controls.Add(Me.lbl_AutomationSettingRootOfTurboFolder)
        Me.gbx_AutomationSetting.Controls.Add(Me.tbx_AutomationSettingRootOfTurboFolder)
        Me.gbx_AutomationSetting.Controls.Add(Me.btn_AutomationSettingRootOfTurboFolderBrowse)
        Me.gbx_AutomationSetting.Controls.Add(Me.btn_AutomationSettingTruboStruct)
        Me.gbx_AutomationSetting.Location = New System.Drawing.Point(544, 8)
        Me.gbx_AutomationSetting.Name = "gbx_AutomationSetting"
        Me.gbx_AutomationSetting.Size = New System.Drawing.Size(256, 264)
        Me.gbx_AutomationSetting.TabIndex = 23
        Me.gbx_AutomationSetting.TabStop = False
        Me.gbx_AutomationSetting.Text = "TurboFolder Setting"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 24)
        Me.Label1.TabIndex = 124
        Me.Label1.Text = "Note: You can also choose the Save Options in left panel."
        '
        'cbx_AutomationSettingTurboFolderMapping
        '
        Me.cbx_AutomationSettingTurboFolderMapping.Location = New System.Drawing.Point(16, 136)
        Me.cbx_AutomationSettingTurboFolderMapping.Name = "cbx_AutomationSettingTurboFolderMapping"
        Me.cbx_AutomationSettingTurboFolderMapping.Size = New System.Drawing.Size(216, 16)
        Me.cbx_AutomationSettingTurboFolderMapping.TabIndex = 123
        Me.cbx_AutomationSettingTurboFolderMapping.Text = "Use TurboFolder Mapping"
        '
        'lbl_AutomationSettingTurboFolderStructure
        '
        Me.lbl_AutomationSettingTurboFolderStructure.Location = New System.Drawing.Point(16, 224)
        Me.lbl_AutomationSettingTurboFolderStructure.Name = "lbl_AutomationSettingTurboFolderStructure"
        Me.lbl_AutomationSettingTurboFolderStructure.Size = New System.Drawing.Size(152, 20)
        Me.lbl_AutomationSettingTurboFolderStructure.TabIndex = 122
        Me.lbl_AutomationSettingTurboFolderStructure.Text = "View TurboFolder Structure"
        Me.lbl_AutomationSettingTurboFolderStructure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_AutomationSettingRootOfTurboFolderMapping
        '
        Me.lbl_AutomationSettingRootOfTurboFolderMapping.Location = New System.Drawing.Point(16, 160)
        Me.lbl_AutomationSettingRootOfTurboFolderMapping.Name = "lbl_AutomationSettingRootOfTurboFolderMapping"
        Me.lbl_AutomationSettingRootOfTurboFolderMapping.Size = New System.Drawing.Size(152, 20)
        Me.lbl_AutomationSettingRootOfTurboFolderMapping.TabIndex = 121
        Me.lbl_AutomationSettingRootOfTurboFolderMapping.Text = "Mapping Location"
        Me.lbl_AutomationSettingRootOfTurboFolderMapping.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbx_AutomationSettingRootOfTurboFolderMapping
        '
        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Location = New System.Drawing.Point(16, 184)
        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Name = "tbx_AutomationSettingRootOfTurboFolderMapping"
        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Size = New System.Drawing.Size(216, 20)
        Me.tbx_AutomationSettingRootOfTurboFolderMapping.TabIndex = 120
        Me.tbx_AutomationSettingRootOfTurboFolderMapping.TabStop = False
        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Text = ""
        '
        'btn_AutomationSettingRootOfTurboFolderMappingBrowse
        '
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Location = New System.Drawing.Point(168, 160)
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Name = "btn_AutomationSettingRootOfTurboFolderMappingBrowse"
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Size = New System.Drawing.Size(64, 20)
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.TabIndex = 119
        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Text = "Browse"
        '
        'cbx_AutomationSettingTurboFolder
        '
        Me.cbx_AutomationSettingTurboFolder.Location = New System.Drawing.Point(16, 24)
        Me.cbx_AutomationSettingTurboFolder.Name = "cbx_AutomationSettingTurboFolder"
        Me.cbx_AutomationSettingTurboFolder.Size = New System.Drawing.Size(216, 16)
        Me.cbx_AutomationSettingTurboFolder.TabIndex = 109
        Me.cbx_AutomationSettingTurboFolder.Text = "Use TurboFolder"
        '
        'lbl_AutomationSettingRootOfTurboFolder
        '
        Me.lbl_AutomationSettingRootOfTurboFolder.Location = New System.Drawing.Point(16, 48)
        Me.lbl_AutomationSettingRootOfTurboFolder.Name = "lbl_AutomationSettingRootOfTurboFolder"
        Me.lbl_AutomationSettingRootOfTurboFolder.Size = New System.Drawing.Size(136, 20)
        Me.lbl_AutomationSettingRootOfTurboFolder.TabIndex = 117
        Me.lbl_AutomationSettingRootOfTurboFolder.Text = "TurboFolder Location"
        Me.lbl_AutomationSettingRootOfTurboFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbx_AutomationSettingRootOfTurboFolder
        '
        Me.tbx_AutomationSettingRootOfTurboFolder.Location = New System.Drawing.Point(16, 72)
        Me.tbx_AutomationSettingRootOfTurboFolder.Name = "tbx_AutomationSettingRootOfTurboFolder"
        Me.tbx_AutomationSettingRootOfTurboFolder.Size = New System.Drawing.Size(216, 20)
        Me.tbx_AutomationSettingRootOfTurboFolder.TabIndex = 116
        Me.tbx_AutomationSettingRootOfTurboFolder.TabStop = False
        Me.tbx_AutomationSettingRootOfTurboFolder.Text = ""
        '
        'btn_AutomationSettingRootOfTurboFolderBrowse
        '
        Me.btn_AutomationSettingRootOfTurboFolderBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btn_AutomationSettingRootOfTurboFolderBrowse.Location = New System.Drawing.Point(168, 48)
        Me.btn_AutomationSettingRootOfTurboFolderBrowse.Name = "btn_AutomationSettingRootOfTurboFolderBrowse"
        Me.btn_AutomationSettingRootOfTurboFolderBrowse.Size = New System.Drawing.Size(64, 20)
        Me.btn_AutomationSettingRootOfTurboFolderBrowse.TabIndex = 115
        Me.btn_AutomationSettingRootOfTurboFolderBrowse.Text = "Browse"
        '
        'btn_AutomationSettingTruboStruct
        '
        Me.btn_AutomationSettingTruboStruct.BackColor = System.Drawing.SystemColors.Control
        Me.btn_AutomationSettingTruboStruct.Location = New System.Drawing.Point(168, 224)
        Me.btn_AutomationSettingTruboStruct.Name = "btn_AutomationSettingTruboStruct"
        Me.btn_AutomationSettingTruboStruct.Size = New System.Drawing.Size(64, 20)
        Me.btn_AutomationSettingTruboStruct.TabIndex = 118
        Me.btn_AutomationSettingTruboStruct.Text = "Display"
        '
        'gbx_ToBeLinkedFrom
        '
        Me.gbx_ToBeLinkedFrom.BackColor = System.Drawing.Color.Transparent
        Me.gbx_ToBeLinkedFrom.Controls.Add(Me.btn_ToBeLinkedFromBrowse)
        Me.gbx_ToBeLinkedFrom.Controls.Add(Me.tbx_ToBeLinkedFromLocation)
        Me.gbx_ToBeLinkedFrom.Controls.Add(Me.lbl_ToBeLinkedFromLocation)
        Me.gbx_ToBeLinkedFrom.Location = New System.Drawing.Point(8, 152)
        Me.gbx_ToBeLinkedFrom.Name = "gbx_ToBeLinkedFrom"
        Me.gbx_ToBeLinkedFrom.Size = New System.Drawing.Size(528, 64)
        Me.gbx_ToBeLinkedFrom.TabIndex = 25
        Me.gbx_ToBeLinkedFrom.TabStop = False
        Me.gbx_ToBeLinkedFrom.Text = "Files To Be Processed From"
        '
        'btn_ToBeLinkedFromBrowse
        '
        Me.btn_ToBeLinkedFromBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btn_ToBeLinkedFromBrowse.Location = New System.Drawing.Point(432, 24)
        Me.btn_ToBeLinkedFromBrowse.Name = "btn_ToBeLinkedFromBrowse"
        Me.btn_ToBeLinkedFromBrowse.Size = New System.Drawing.Size(64, 20)
        Me.btn_ToBeLinkedFromBrowse.TabIndex = 1
        Me.btn_ToBeLinkedFromBrowse.Text = "Browse"
        '
        'tbx_ToBeLinkedFromLocation
        '
        Me.tbx_ToBeLinkedFromLocation.Location = New System.Drawing.Point(152, 24)
        Me.tbx_ToBeLinkedFromLocation.Name = "tbx_ToBeLinkedFromLocation"
        Me.tbx_ToBeLinkedFromLocation.Size = New System.Drawing.Size(264, 20)
        Me.tbx_ToBeLinkedFromLocation.TabIndex = 100
        Me.tbx_ToBeLinkedFromLocation.TabStop = False
        Me.tbx_ToBeLinkedFromLocation.Text = ""
        '
        'lbl_ToBeLinkedFromLocation
        '
        Me.lbl_ToBeLinkedFromLocation.Location = New System.Drawing.Point(32, 24)
        Me.lbl_ToBeLinkedFromLocation.Name = "lbl_ToBeLinkedFromLocation"
        Me.lbl_ToBeLinkedFromLocation.Size = New System.Drawing.Size(112, 20)
        Me.lbl_ToBeLinkedFromLocation.TabIndex = 100
        Me.lbl_ToBeLinkedFromLocation.Text = "From Location"
        Me.lbl_ToBeLinkedFromLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbx_TurboNameAfterScan
        '
        Me.gbx_TurboNameAfterScan.BackColor = System.Drawing.Color.Transparent
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.cbb_AutoNameFileType)
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.lbl_AutoNameFileType)
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.pnl_TurboScanName)
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.btn_TurboScanAutoDropLocationBrowse)
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.tbx_TurboScanAutoDropLocation)
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.cbx_TurboScanUseTurboName)
        Me.gbx_TurboNameAfterScan.Controls.Add(Me.cbx_TurboScanAutoDrop)
        Me.gbx_TurboNameAfterScan.Location = New System.Drawing.Point(8, 8)
        Me.gbx_TurboNameAfterScan.Name = "gbx_TurboNameAfterScan"
        Me.gbx_TurboNameAfterScan.Size = New System.Drawing.Size(528, 136)
        Me.gbx_TurboNameAfterScan.TabIndex = 24
        Me.gbx_TurboNameAfterScan.TabStop = False
        Me.gbx_TurboNameAfterScan.Text = "Scan In With AutoName"
        '
        'cbb_AutoNameFileType
        '
        Me.cbb_AutoNameFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_AutoNameFileType.Location = New System.Drawing.Point(152, 72)
        Me.cbb_AutoNameFileType.Name = "cbb_AutoNameFileType"
        Me.cbb_AutoNameFileType.Size = New System.Drawing.Size(80, 21)
        Me.cbb_AutoNameFileType.TabIndex = 119
        '
        'lbl_AutoNameFileType
        '
        Me.lbl_AutoNameFileType.Location = New System.Drawing.Point(56, 72)
        Me.lbl_AutoNameFileType.Name = "lbl_AutoNameFileType"
        Me.lbl_AutoNameFileType.Size = New System.Drawing.Size(96, 21)
        Me.lbl_AutoNameFileType.TabIndex = 118
        Me.lbl_AutoNameFileType.Text = "Image File Type"
        Me.lbl_AutoNameFileType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnl_TurboScanName
        '
        Me.pnl_TurboScanName.Controls.Add(Me.cbb_TurboNameMyOwnName3)
        Me.pnl_TurboScanName.Controls.Add(Me.cbb_TurboNameMyOwnName2)
        Me.pnl_TurboScanName.Controls.Add(Me.cbb_TurboNameMyOwnName1)
        Me.pnl_TurboScanName.Controls.Add(Me.rbn_TurboScanMyOwnName)
        Me.pnl_TurboScanName.Controls.Add(Me.rbn_TurboScanAutoRename)
        Me.pnl_TurboScanName.Controls.Add(Me.lbl_TurboScanDash2)
        Me.pnl_TurboScanName.Controls.Add(Me.lbl_TurboScanDash1)
        Me.pnl_TurboScanName.Location = New System.Drawing.Point(128, 16)
        Me.pnl_TurboScanName.Name = "pnl_TurboScanName"
        Me.pnl_TurboScanName.Size = New System.Drawing.Size(392, 56)
        Me.pnl_TurboScanName.TabIndex = 117
        '
        'cbb_TurboNameMyOwnName3
        '
        Me.cbb_TurboNameMyOwnName3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_TurboNameMyOwnName3.Location = New System.Drawing.Point(296, 28)
        Me.cbb_TurboNameMyOwnName3.Name = "cbb_TurboNameMyOwnName3"
        Me.cbb_TurboNameMyOwnName3.Size = New System.Drawing.Size(80, 21)
        Me.cbb_TurboNameMyOwnName3.TabIndex = 121
        '
        'cbb_TurboNameMyOwnName2
        '
        Me.cbb_TurboNameMyOwnName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_TurboNameMyOwnName2.Location = New System.Drawing.Point(200, 28)
        Me.cbb_TurboNameMyOwnName2.Name = "cbb_TurboNameMyOwnName2"
        Me.cbb_TurboNameMyOwnName2.Size = New System.Drawing.Size(80, 21)
        Me.cbb_TurboNameMyOwnName2.TabIndex = 119
        '
        'cbb_TurboNameMyOwnName1
        '
        Me.cbb_TurboNameMyOwnName1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_TurboNameMyOwnName1.Location = New System.Drawing.Point(104, 28)
        Me.cbb_TurboNameMyOwnName1.Name = "cbb_TurboNameMyOwnName1"
        Me.cbb_TurboNameMyOwnName1.Size = New System.Drawing.Size(80, 21)
        Me.cbb_TurboNameMyOwnName1.TabIndex = 117
        '
        'rbn_TurboScanMyOwnName
        '
        Me.rbn_TurboScanMyOwnName.Location = New System.Drawing.Point(8, 28)
        Me.rbn_TurboScanMyOwnName.Name = "rbn_TurboScanMyOwnName"
        Me.rbn_TurboScanMyOwnName.Size = New System.Drawing.Size(104, 20)
        Me.rbn_TurboScanMyOwnName.TabIndex = 123
        Me.rbn_TurboScanMyOwnName.Text = "My Own Name"
        '
        'rbn_TurboScanAutoRename
        '
        Me.rbn_TurboScanAutoRename.Location = New System.Drawing.Point(8, 8)
        Me.rbn_TurboScanAutoRename.Name = "rbn_TurboScanAutoRename"
        Me.rbn_TurboScanAutoRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbn_TurboScanAutoRename.Size = New System.Drawing.Size(320, 20)
        Me.rbn_TurboScanAutoRename.TabIndex = 122
        Me.rbn_TurboScanAutoRename.Text = "Let SourceLink generate a name for me"
        '
        'lbl_TurboScanDash2
        '
        Me.lbl_TurboScanDash2.Location = New System.Drawing.Point(280, 28)
        Me.lbl_TurboScanDash2.Name = "lbl_TurboScanDash2"
        Me.lbl_TurboScanDash2.Size = New System.Drawing.Size(16, 21)
        Me.lbl_TurboScanDash2.TabIndex = 120
        Me.lbl_TurboScanDash2.Text = "-"
        Me.lbl_TurboScanDash2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_TurboScanDash1
        '
        Me.lbl_TurboScanDash1.Location = New System.Drawing.Point(184, 28)
        Me.lbl_TurboScanDash1.Name = "lbl_TurboScanDash1"
        Me.lbl_TurboScanDash1.Size = New System.Drawing.Size(16, 21)
        Me.lbl_TurboScanDash1.TabIndex = 118
        Me.lbl_TurboScanDash1.Text = "-"
        Me.lbl_TurboScanDash1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_TurboScanAutoDropLocationBrowse
        '
        Me.btn_TurboScanAutoDropLocationBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btn_TurboScanAutoDropLocationBrowse.Location = New System.Drawing.Point(432, 104)
        Me.btn_TurboScanAutoDropLocationBrowse.Name = "btn_TurboScanAutoDropLocationBrowse"
        Me.btn_TurboScanAutoDropLocationBrowse.Size = New System.Drawing.Size(64, 20)
        Me.btn_TurboScanAutoDropLocationBrowse.TabIndex = 101
        Me.btn_TurboScanAutoDropLocationBrowse.Text = "Browse"
        '
        'tbx_TurboScanAutoDropLocation
        '
        Me.tbx_TurboScanAutoDropLocation.Location = New System.Drawing.Point(152, 104)
        Me.tbx_TurboScanAutoDropLocation.Name = "tbx_TurboScanAutoDropLocation"
        Me.tbx_TurboScanAutoDropLocation.Size = New System.Drawing.Size(264, 20)
        Me.tbx_TurboScanAutoDropLocation.TabIndex = 103
        Me.tbx_TurboScanAutoDropLocation.TabStop = False
        Me.tbx_TurboScanAutoDropLocation.Text = ""
        '
        'cbx_TurboScanUseTurboName
        '
        Me.cbx_TurboScanUseTurboName.Location = New System.Drawing.Point(16, 24)
        Me.cbx_TurboScanUseTurboName.Name = "cbx_TurboScanUseTurboName"
        Me.cbx_TurboScanUseTurboName.Size = New System.Drawing.Size(120, 16)
        Me.cbx_TurboScanUseTurboName.TabIndex = 10
        Me.cbx_TurboScanUseTurboName.Text = "Use AutoName"
        '
        'cbx_TurboScanAutoDrop
        '
        Me.cbx_TurboScanAutoDrop.Location = New System.Drawing.Point(40, 104)
        Me.cbx_TurboScanAutoDrop.Name = "cbx_TurboScanAutoDrop"
        Me.cbx_TurboScanAutoDrop.Size = New System.Drawing.Size(96, 16)
        Me.cbx_TurboScanAutoDrop.TabIndex = 11
        Me.cbx_TurboScanAutoDrop.Text = "Use AutoDrop"
        '
        'TabPage_UserControl
        '
        Me.TabPage_UserControl.Controls.Add(Me.lbl_UserControl_ServerVersion)
        Me.TabPage_UserControl.Controls.Add(Me.rbn_UserControl_SelectiveUser)
        Me.TabPage_UserControl.Controls.Add(Me.rbn_UserControl_AllUser)
        Me.TabPage_UserControl.Controls.Add(Me.gbx_UserContro_UserSelection)
        Me.TabPage_UserControl.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_UserControl.Name = "TabPage_UserControl"
        Me.TabPage_UserControl.Size = New System.Drawing.Size(808, 430)
        Me.TabPage_UserControl.TabIndex = 4
        Me.TabPage_UserControl.Text = "User Control"
        '
        'lbl_UserControl_ServerVersion
        '
        Me.lbl_UserControl_ServerVersion.Location = New System.Drawing.Point(24, 16)
        Me.lbl_UserControl_ServerVersion.Name = "lbl_UserControl_ServerVersion"
        Me.lbl_UserControl_ServerVersion.Size = New System.Drawing.Size(296, 16)
        Me.lbl_UserControl_ServerVersion.TabIndex = 109
        Me.lbl_UserControl_ServerVersion.Text = "SourceLink Server Version: 5 User License"
        '
        'rbn_UserControl_SelectiveUser
        '
        Me.rbn_UserControl_SelectiveUser.Location = New System.Drawing.Point(32, 56)
        Me.rbn_UserControl_SelectiveUser.Name = "rbn_UserControl_SelectiveUser"
        Me.rbn_UserControl_SelectiveUser.Size = New System.Drawing.Size(272, 24)
        Me.rbn_UserControl_SelectiveUser.TabIndex = 108
        Me.rbn_UserControl_SelectiveUser.Text = "Selected User"
        '
        'rbn_UserControl_AllUser
        '
        Me.rbn_UserControl_AllUser.Location = New System.Drawing.Point(32, 32)
        Me.rbn_UserControl_AllUser.Name = "rbn_UserControl_AllUser"
        Me.rbn_UserControl_AllUser.Size = New System.Drawing.Size(272, 24)
        Me.rbn_UserControl_AllUser.TabIndex = 107
        Me.rbn_UserControl_AllUser.Text = "All Users (Available for Unlimited User License)"
        '
        'gbx_UserContro_UserSelection
        '
        Me.gbx_UserContro_UserSelection.Controls.Add(Me.lvw_UserControl_UserList)
        Me.gbx_UserContro_UserSelection.Controls.Add(Me.btn_UserContro_Remove)
        Me.gbx_UserContro_UserSelection.Controls.Add(Me.btn_UserContro_Add)
        Me.gbx_UserContro_UserSelection.Controls.Add(Me.lbl_UserName)
        Me.gbx_UserContro_UserSelection.Controls.Add(Me.tbx_UserControl_UserName)
        Me.gbx_UserContro_UserSelection.Location = New System.Drawing.Point(24, 88)
        Me.gbx_UserContro_UserSelection.Name = "gbx_UserContro_UserSelection"
        Me.gbx_UserContro_UserSelection.Size = New System.Drawing.Size(512, 320)
        Me.gbx_UserContro_UserSelection.TabIndex = 106
        Me.gbx_UserContro_UserSelection.TabStop = False
        Me.gbx_UserContro_UserSelection.Text = "User Selection"
        '
        'lvw_UserControl_UserList
        '
        Me.lvw_UserControl_UserList.FullRowSelect = True
        Me.lvw_UserControl_UserList.GridLines = True
        Me.lvw_UserControl_UserList.Location = New System.Drawing.Point(40, 72)
        Me.lvw_UserControl_UserList.MultiSelect = False
        Me.lvw_UserControl_UserList.Name = "lvw_UserControl_UserList"
        Me.lvw_UserControl_UserList.Size = New System.Drawing.Size(440, 192)
        Me.lvw_UserControl_UserList.TabIndex = 100
        Me.lvw_UserControl_UserList.TabStop = False
        Me.lvw_UserControl_UserList.View = System.Windows.Forms.View.Details
        '
        'btn_UserContro_Remove
        '
        Me.btn_UserContro_Remove.Location = New System.Drawing.Point(376, 280)
        Me.btn_UserContro_Remove.Name = "btn_UserContro_Remove"
        Me.btn_UserContro_Remove.Size = New System.Drawing.Size(96, 23)
        Me.btn_UserContro_Remove.TabIndex = 2
        Me.btn_UserContro_Remove.Text = "Remove User"
        '
        'btn_UserContro_Add
        '
        Me.btn_UserContro_Add.Location = New System.Drawing.Point(416, 32)
        Me.btn_UserContro_Add.Name = "btn_UserContro_Add"
        Me.btn_UserContro_Add.Size = New System.Drawing.Size(56, 20)
        Me.btn_UserContro_Add.TabIndex = 1
        Me.btn_UserContro_Add.Text = "Add"
        '
        'lbl_UserName
        '
        Me.lbl_UserName.Location = New System.Drawing.Point(40, 32)
        Me.lbl_UserName.Name = "lbl_UserName"
        Me.lbl_UserName.Size = New System.Drawing.Size(72, 20)
        Me.lbl_UserName.TabIndex = 101
        Me.lbl_UserName.Text = "User Name"
        Me.lbl_UserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbx_UserControl_UserName
        '
        Me.tbx_UserControl_UserName.Location = New System.Drawing.Point(184, 32)
        Me.tbx_UserControl_UserName.Name = "tbx_UserControl_UserName"
        Me.tbx_UserControl_UserName.Size = New System.Drawing.Size(216, 20)
        Me.tbx_UserControl_UserName.TabIndex = 0
        Me.tbx_UserControl_UserName.Text = ""
        '
        'FrmConfiguration
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(834, 511)
        Me.Controls.Add(Me.TabControl_Config)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Apply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration - SourceLink"
        Me.gbx_MisSetting.ResumeLayout(False)
        Me.TabControl_Config.ResumeLayout(False)
        Me.TabPage_General.ResumeLayout(False)
        Me.gbx_TxnPrompt.ResumeLayout(False)
        Me.gbx_ListPrompt.ResumeLayout(False)
        Me.pnl_Item.ResumeLayout(False)
        Me.pnl_OtherNames.ResumeLayout(False)
        Me.pnl_Customer.ResumeLayout(False)
        Me.pnl_Vendor.ResumeLayout(False)
        Me.pnl_Account.ResumeLayout(False)
        Me.pnl_Employee.ResumeLayout(False)
        Me.gbx_ScannerSetting.ResumeLayout(False)
        Me.TabPage_Advanced.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.gbx_AfterLinkAction.ResumeLayout(False)
        Me.pnl_AfterLinkNameChange.ResumeLayout(False)
        Me.pnl_AfterLinkFileSelection.ResumeLayout(False)
        Me.pnl_AfterLinkMethod.ResumeLayout(False)
        Me.gbx_AutomationSetting.ResumeLayout(False)
        Me.gbx_ToBeLinkedFrom.ResumeLayout(False)
        Me.gbx_TurboNameAfterScan.ResumeLayout(False)
        Me.pnl_TurboScanName.ResumeLayout(False)
        Me.TabPage_UserControl.ResumeLayout(False)
        Me.gbx_UserContro_UserSelection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
