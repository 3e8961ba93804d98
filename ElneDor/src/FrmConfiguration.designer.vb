Partial Class FrmConfiguration
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private objGeminiConfig As GeminiConfig
    Private Const TURBO_FOLDER As String = "[TurboFolder]"
    Private Const STR_ADMINISTRATOR As String = "Administrator"
    Private bolAutoTransferFlag As Boolean

    Public Sub New()
        InitializeComponent()
        MyInitialization()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents gbx_MisSetting As System.Windows.Forms.GroupBox
    Friend WithEvents cbx_AlwaysTop As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Apply As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog_DefaultPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TabControl_Config As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_General As System.Windows.Forms.TabPage
    Friend WithEvents lbl_GeneralConfig As System.Windows.Forms.Label
    Friend WithEvents TabPage_Advanced As System.Windows.Forms.TabPage
    Friend WithEvents rbn_AfterLinkActionCopyTo As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_ScannerConfig As System.Windows.Forms.Label
    Friend WithEvents gbx_ScannerSetting As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_ScannerName As System.Windows.Forms.Label
    Friend WithEvents lbl_ADFSupport As System.Windows.Forms.Label
    Friend WithEvents btn_SelectSource As System.Windows.Forms.Button
    Friend WithEvents gbx_TxnPrompt As System.Windows.Forms.GroupBox
    Friend WithEvents rbn_TxnYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_TxnNo As System.Windows.Forms.RadioButton
    Friend WithEvents gbx_ListPrompt As System.Windows.Forms.GroupBox
    Friend WithEvents rbn_ListYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_ListNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_ListDetail As System.Windows.Forms.RadioButton
    Friend WithEvents pnl_Item As System.Windows.Forms.Panel
    Friend WithEvents rbn_ItemYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_ItemNo As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Item As System.Windows.Forms.Label
    Friend WithEvents pnl_OtherNames As System.Windows.Forms.Panel
    Friend WithEvents rbn_OtherNamesNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_OtherNamesYes As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_OtherNames As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbb_AutoNameFileType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_AutoNameFileType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbx_UserControl_UserName As System.Windows.Forms.TextBox
    Friend WithEvents btn_UserContro_Add As System.Windows.Forms.Button
    Friend WithEvents btn_UserContro_Remove As System.Windows.Forms.Button
    Friend WithEvents lvw_UserControl_UserList As System.Windows.Forms.ListView
    Friend WithEvents gbx_UserContro_UserSelection As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_UserControl_ServerVersion As System.Windows.Forms.Label
    Friend WithEvents rbn_UserControl_SelectiveUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_UserControl_AllUser As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_UserName As System.Windows.Forms.Label
    Friend WithEvents lbl_Advanced_StartNewTurboFolder As System.Windows.Forms.Label
    Friend WithEvents TabPage_UserControl As System.Windows.Forms.TabPage
    Friend WithEvents btn_AutomationSettingTurboFolderRecreate As System.Windows.Forms.Button
    Friend WithEvents tbx_AutomationSettingRootOfTurboFolderMapping As System.Windows.Forms.TextBox
    Friend WithEvents pnl_Customer As System.Windows.Forms.Panel
    Friend WithEvents rbn_CustomerNo As System.Windows.Forms.RadioButton
    Friend WithEvents cbx_AutomationSettingTurboFolderMapping As System.Windows.Forms.CheckBox
    Friend WithEvents rbn_CustomerYes As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Customer As System.Windows.Forms.Label
    Friend WithEvents pnl_Vendor As System.Windows.Forms.Panel
    Friend WithEvents rbn_VendorNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_VendorYes As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Vendor As System.Windows.Forms.Label
    Friend WithEvents pnl_Account As System.Windows.Forms.Panel
    Friend WithEvents rbn_AccountYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_AccountNo As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Account As System.Windows.Forms.Label
    Friend WithEvents pnl_Employee As System.Windows.Forms.Panel
    Friend WithEvents rbn_EmployeeNo As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_AutomationSettingTurboFolderStructure As System.Windows.Forms.Label
    Friend WithEvents rbn_EmployeeYes As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Employee As System.Windows.Forms.Label
    Friend WithEvents gbx_AfterLinkAction As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_AfterLinkNameChange As System.Windows.Forms.Label
    Friend WithEvents pnl_AfterLinkNameChange As System.Windows.Forms.Panel
    Friend WithEvents lbl_AfterLinkMethod As System.Windows.Forms.Label
    Friend WithEvents lbl_AfterLinkFileSelection As System.Windows.Forms.Label
    Friend WithEvents pnl_AfterLinkFileSelection As System.Windows.Forms.Panel
    Friend WithEvents rbn_AfterLinkUserSelection As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_AfterLinkAllLinkedFiles As System.Windows.Forms.RadioButton
    Friend WithEvents pnl_AfterLinkMethod As System.Windows.Forms.Panel
    Friend WithEvents rbn_AfterLinkActionMoveTo As System.Windows.Forms.RadioButton
    Friend WithEvents btn_AutomationSettingRootOfTurboFolderMappingBrowse As System.Windows.Forms.Button
    Friend WithEvents btn_AfterLinkLocationBrowse As System.Windows.Forms.Button
    Friend WithEvents tbx_AfterLinkLocation As System.Windows.Forms.TextBox
    Friend WithEvents lbl_AfterLinkLocation As System.Windows.Forms.Label
    Friend WithEvents gbx_AutomationSetting As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_ToBeLinkedFrom As System.Windows.Forms.GroupBox
    Friend WithEvents btn_ToBeLinkedFromBrowse As System.Windows.Forms.Button
    Friend WithEvents tbx_ToBeLinkedFromLocation As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ToBeLinkedFromLocation As System.Windows.Forms.Label
    Friend WithEvents cbb_AfterLinkMyOwnName3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_AfterLinkDash2 As System.Windows.Forms.Label
    Friend WithEvents cbb_AfterLinkMyOwnName2 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_AfterLinkDash1 As System.Windows.Forms.Label
    Friend WithEvents lbl_AutomationSettingRootOfTurboFolderMapping As System.Windows.Forms.Label
    Friend WithEvents cbb_AfterLinkMyOwnName1 As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_TurboScanName As System.Windows.Forms.Panel
    Friend WithEvents rbn_TurboScanAutoRename As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_TurboScanDash2 As System.Windows.Forms.Label
    Friend WithEvents lbl_TurboScanDash1 As System.Windows.Forms.Label
    Friend WithEvents lbl_PromptControl As System.Windows.Forms.Label
    Friend WithEvents btn_TurboScanAutoDropLocationBrowse As System.Windows.Forms.Button
    Friend WithEvents tbx_TurboScanAutoDropLocation As System.Windows.Forms.TextBox
    Friend WithEvents cbx_TurboScanAutoDrop As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_AutomationSettingTurboFolder As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_AutomationSettingRootOfTurboFolder As System.Windows.Forms.Label
    Friend WithEvents tbx_AutomationSettingRootOfTurboFolder As System.Windows.Forms.TextBox
    Friend WithEvents cbb_TurboNameMyOwnName2 As System.Windows.Forms.ComboBox
    Friend WithEvents btn_AutomationSettingRootOfTurboFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents btn_AutomationSettingTruboStruct As System.Windows.Forms.Button
    Friend WithEvents cbx_AfterLinkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents gbx_TurboNameAfterScan As System.Windows.Forms.GroupBox
    Friend WithEvents rbn_AfterLinkAutoRename As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_AfterLinkKeepTheSame As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_AfterLinkMyOwnName As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_TurboScanMyOwnName As System.Windows.Forms.RadioButton
    Friend WithEvents cbx_TurboScanUseTurboName As System.Windows.Forms.CheckBox
    Friend WithEvents cbb_TurboNameMyOwnName1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbb_TurboNameMyOwnName3 As System.Windows.Forms.ComboBox
End Class
