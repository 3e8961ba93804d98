' Drives the configuration dialog: it fills the naming combo boxes, shapes the tabs by edition and
' Windows user, and reacts to each control by refreshing dependent panels and enabling btn_Apply.
' btn_Apply works as a dirty flag. Load clears it, most change handlers set it only while
' Me.Visible is true, and a successful ApplySetting clears it again. Settings are read from and
' written back through the shared objGeminiConfig, with enmSourceLinkVersion and
' strCompanyFilePath steering edition-specific behaviour. Committing always goes VerifyConfig then
' ApplySetting, except the TurboFolder recreation path, which applies directly once the new folder
' is built.
Imports System.Security.Permissions
Imports System.Windows.Forms

Imports Microsoft.Win32

Partial Friend Class FrmConfiguration
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Fills the component-name combo boxes and the image-type list, clearing each first so
    ''' repeated calls do not duplicate entries. Any exception is reported with the FCFG-201 notice
    ''' rather than propagated, so a failure here leaves some boxes partly filled.
    ''' </summary>
    Private Sub MyInitialization()
        Try
            ' Used for the first box of each three-part name, so the leading component can never
            ' be Blank.
            Dim arrRefinedGroupList As String() = {GeminiConfig.AutoNameComponentType.RecordType.ToString(), GeminiConfig.AutoNameComponentType.RefNum.ToString(), GeminiConfig.AutoNameComponentType.EntityName.ToString(), GeminiConfig.AutoNameComponentType.RefDate.ToString(), GeminiConfig.AutoNameComponentType.LinkNum.ToString()}
            ' The same five components plus Blank, for the second and third boxes, where Blank
            ' means the name stops early.
            Dim arrForCbbList As String() = {GeminiConfig.AutoNameComponentType.RecordType.ToString(), GeminiConfig.AutoNameComponentType.RefNum.ToString(), GeminiConfig.AutoNameComponentType.EntityName.ToString(), GeminiConfig.AutoNameComponentType.RefDate.ToString(), GeminiConfig.AutoNameComponentType.LinkNum.ToString(), GeminiConfig.AutoNameComponentType.Blank.ToString()}

            ' The first box of each naming group gets the list without Blank, and the other two
            ' get the list with Blank.
            With cbb_AfterLinkMyOwnName1
                .Items.Clear()
                .Items.AddRange(arrRefinedGroupList)
            End With

            With cbb_AfterLinkMyOwnName2
                .Items.Clear()
                .Items.AddRange(arrForCbbList)
            End With

            With cbb_AfterLinkMyOwnName3
                .Items.Clear()
                .Items.AddRange(arrForCbbList)
            End With

            With cbb_TurboNameMyOwnName1
                .Items.Clear()
                .Items.AddRange(arrRefinedGroupList)
            End With

            With cbb_TurboNameMyOwnName2
                .Items.Clear()
                .Items.AddRange(arrForCbbList)
            End With

            With cbb_TurboNameMyOwnName3
                .Items.Clear()
                .Items.AddRange(arrForCbbList)
            End With

            ' The entries are the enum names as text, so a saved value must match one of these
            ' strings exactly to be selected again.
            With cbb_AutoNameFileType
                .Items.Clear()
                .Items.Add((GeminiConfig.AutoNameImageType.PDF).ToString())
                .Items.Add((GeminiConfig.AutoNameImageType.JPG).ToString())
                .Items.Add((GeminiConfig.AutoNameImageType.BMP).ToString())
                .Items.Add((GeminiConfig.AutoNameImageType.TIF).ToString())
            End With

        Catch ex As Exception
            Dim strMsg As String = "Unexpected error has occurred:" & vbCrLf & ex.Message
            ShowNoticeWindow(strMsg, ContentAlignment.MiddleLeft, "Warning [FCFG-201]")
        End Try
    End Sub

#End Region

#Region " Private Sub Handler "

    ''' <summary>
    ''' Apply starts disabled so that loading values does not count as a user change. The
    ''' user-control tab survives only on Server_MultiUser when the Windows user name equals
    ''' STR_ADMINISTRATOR; every other edition or user loses it and lands on the first tab.
    ''' </summary>
    Private Sub FrmConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btn_Apply.Enabled = False

        ' Shows the current scanner on open; btn_SelectSource_Click calls this again after a new
        ' source is picked.
        RefreshScannerDisplay()

        ' The Server_Personable edition cannot change the scan source from this dialog.
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            btn_SelectSource.Enabled = False
        End If

        bolAutoTransferFlag = False

        If enmSourceLinkVersion = SourceLinkVersion.Desktop_SingleUser Then
            TabControl_Config.TabPages.Remove(TabPage_UserControl)
            TabControl_Config.SelectedIndex = 0
        ElseIf enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            TabControl_Config.TabPages.Remove(TabPage_UserControl)
            TabControl_Config.SelectedIndex = 0
        ElseIf enmSourceLinkVersion = SourceLinkVersion.Server_MultiUser Then
            If SystemInformation.UserName = STR_ADMINISTRATOR Then
                ' 5- and 10-user licences force selective-user mode by disabling All Users. The
                ' two unlimited licences enable both options and preselect the one matching the
                ' stored ServerType. A ServerType outside these four leaves the label and buttons
                ' as designed.
                If objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server5UserVersion Then
                    lbl_UserControl_ServerVersion.Text = "SourceLink Server Version: 5 User License"
                    rbn_UserControl_AllUser.Enabled = False
                    rbn_UserControl_SelectiveUser.Enabled = True
                    rbn_UserControl_SelectiveUser.Checked = True
                ElseIf objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server10UserVersion Then
                    lbl_UserControl_ServerVersion.Text = "SourceLink Server Version: 10 User License"
                    rbn_UserControl_AllUser.Enabled = False
                    rbn_UserControl_SelectiveUser.Enabled = True
                    rbn_UserControl_SelectiveUser.Checked = True
                ElseIf objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser Then
                    lbl_UserControl_ServerVersion.Text = "SourceLink Server Version: Unlimited User License"
                    rbn_UserControl_AllUser.Enabled = True
                    rbn_UserControl_SelectiveUser.Enabled = True
                    rbn_UserControl_AllUser.Checked = False
                ElseIf objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser Then
                    lbl_UserControl_ServerVersion.Text = "SourceLink Server Version: Unlimited User License"
                    rbn_UserControl_AllUser.Enabled = True
                    rbn_UserControl_SelectiveUser.Enabled = True
                    rbn_UserControl_AllUser.Checked = True
                End If
                TabControl_Config.SelectedIndex = 0
            Else
                TabControl_Config.TabPages.Remove(TabPage_UserControl)
                TabControl_Config.SelectedIndex = 0
            End If
        Else
            TabControl_Config.TabPages.Remove(TabPage_UserControl)
            TabControl_Config.SelectedIndex = 0
        End If

        ' Runs for every edition, even when the user-control tab was removed, so the list view is
        ' loaded whether or not it is visible.
        UpdateValidUserListFromGeminiCfg()
    End Sub

    ''' <summary>
    ''' The dialog closes only when VerifyConfig passes; otherwise it stays open so the user can
    ''' correct the values.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        If VerifyConfig() Then
            ApplySetting()
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Unlike OK, Apply keeps the dialog open. It clears the dirty flag and refreshes the advanced
    ''' panel so it reflects what was just saved.
    ''' </summary>
    Private Sub btn_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Apply.Click
        If VerifyConfig() Then
            ApplySetting()
            btn_Apply.Enabled = False
            UpdateAdvancedPanel()
        End If
    End Sub


    ''' <summary>
    ''' Closes without applying; changes since the last Apply are simply dropped.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Raised for both the radio that clears and the one that sets, so the panels are recomputed
    ''' from rbn_ListDetail alone. The per-list panels are editable only in Detail mode; Yes and No
    ''' disable all six.
    ''' </summary>
    Private Sub rbn_List_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_ListYes.CheckedChanged, rbn_ListNo.CheckedChanged, rbn_ListDetail.CheckedChanged
        If Me.Visible Then
            If rbn_ListDetail.Checked Then
                pnl_Account.Enabled = True
                pnl_Customer.Enabled = True
                pnl_Employee.Enabled = True
                pnl_Item.Enabled = True
                pnl_OtherNames.Enabled = True
                pnl_Vendor.Enabled = True
            Else
                pnl_Account.Enabled = False
                pnl_Customer.Enabled = False
                pnl_Employee.Enabled = False
                pnl_Item.Enabled = False
                pnl_OtherNames.Enabled = False
                pnl_Vendor.Enabled = False
            End If

            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Ignores an empty name. It rejects duplicates via bolIsThisExistingUser and enforces the
    ''' licence limit against the current list count; the text box is cleared in every non-empty
    ''' case.
    ''' </summary>
    Private Sub btn_UserContro_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UserContro_Add.Click
        If tbx_UserControl_UserName.Text.Length <> 0 Then
            If bolIsThisExistingUser(tbx_UserControl_UserName.Text) Then
                ShowNoticeWindow("You cannot add same user twice.", ContentAlignment.MiddleLeft)
                tbx_UserControl_UserName.Clear()
            Else
                ' The limit stays 0 for any ServerType not listed, so every add is refused in that
                ' case.
                Dim iMaxUser As Integer = 0
                If objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server5UserVersion Then
                    iMaxUser = 5
                ElseIf objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server10UserVersion Then
                    iMaxUser = 10
                ElseIf objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser Or objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser Then
                    iMaxUser = Integer.MaxValue
                End If
                ' Every row counts, including the administrator's. With a 5-user licence and 4
                ' rows, 5 > 4 allows a fifth; with 5 rows, 5 > 5 fails and the add is refused.
                If iMaxUser > lvw_UserControl_UserList.Items.Count Then
                    lvw_UserControl_UserList.Items.Add(tbx_UserControl_UserName.Text)
                    tbx_UserControl_UserName.Clear()
                    btn_Apply.Enabled = True
                Else
                    ShowNoticeWindow("You cannot add more " & iMaxUser.ToString & " users.", ContentAlignment.MiddleLeft)
                    tbx_UserControl_UserName.Clear()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds a new TurboFolder at a user-chosen location after confirmation. The current root is
    ''' saved first because objGeminiConfig is changed before InitializeTurboFolder runs and must be
    ''' restored if that fails.
    ''' </summary>
    Private Sub btn_AutomationSettingTurboFolderRecreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AutomationSettingTurboFolderRecreate.Click
        Dim strKeepPath As String = objGeminiConfig.RootOfTurboFolder

        Dim frmTurboFolderRecreationConfirmer As New FrmTFRecreationConfirmation
        frmTurboFolderRecreationConfirmer.StartPosition = FormStartPosition.CenterScreen
        frmTurboFolderRecreationConfirmer.TopMost = True
        ' Only an explicit Yes from the confirmation dialog continues; any other result skips
        ' straight to disposal.
        If frmTurboFolderRecreationConfirmer.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Dim frmTurboFolderLocationSelector As New FrmNewTurboFolder

            ' The starting folder falls back from the text box, to the saved root, to the company
            ' file folder, using the first that exists on disk.
            If DirectoryExist(tbx_AutomationSettingRootOfTurboFolder.Text) Then
                frmTurboFolderLocationSelector.InitialLocation = tbx_AutomationSettingRootOfTurboFolder.Text
            ElseIf DirectoryExist(objGeminiConfig.RootOfTurboFolder) Then
                frmTurboFolderLocationSelector.InitialLocation = objGeminiConfig.RootOfTurboFolder
            Else
                frmTurboFolderLocationSelector.InitialLocation = strCompanyFilePath
            End If
            frmTurboFolderLocationSelector.TopMost = True


            If frmTurboFolderLocationSelector.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then


                ' Plain string comparison, so the same folder written differently (case, trailing
                ' slash) is not treated as the same location.
                If objGeminiConfig.RootOfTurboFolder = frmTurboFolderLocationSelector.tbx_RootOfTurboFolder.Text Then
                    ShowNoticeWindow("Unable to create a new TurboFolder at the same location where the current TurboFolder is located.", ContentAlignment.MiddleLeft)

                Else
                    ' InitializeTurboFolder builds from objGeminiConfig.RootOfTurboFolder, so the
                    ' new path must be stored before the call.
                    objGeminiConfig.RootOfTurboFolder = frmTurboFolderLocationSelector.tbx_RootOfTurboFolder.Text
                    If InitializeTurboFolder() Then
                        objGeminiConfig.HasNewTurboFolderCreated = True
                        ' The text box and checkbox changes below fire their own handlers, which
                        ' enable Apply; ApplySetting then saves at once and Apply is disabled
                        ' afterwards so the dialog does not look unsaved.
                        tbx_AutomationSettingRootOfTurboFolder.Text = objGeminiConfig.RootOfTurboFolder
                        tbx_AutomationSettingRootOfTurboFolderMapping.ResetText()
                        objGeminiConfig.ShowTurboFolderMapping = False
                        cbx_AutomationSettingTurboFolderMapping.Checked = False

                        ApplySetting()
                        btn_Apply.Enabled = False
                    Else
                        ShowNoticeWindow("Unable to create a new TurboFolder due to an unexpected error. Please try it again later.", ContentAlignment.MiddleLeft)
                        ' Restores the previous root in the config, clears both path boxes and
                        ' turns TurboFolder use off, then saves that state so the config does not
                        ' point at a half-built folder.
                        objGeminiConfig.RootOfTurboFolder = strKeepPath
                        tbx_AutomationSettingRootOfTurboFolder.ResetText()
                        tbx_AutomationSettingRootOfTurboFolderMapping.ResetText()
                        objGeminiConfig.ShowTurboFolderMapping = False
                        cbx_AutomationSettingTurboFolderMapping.Checked = False
                        cbx_AutomationSettingTurboFolder.Checked = False

                        ApplySetting()
                        btn_Apply.Enabled = False
                    End If
                End If
            End If
            ' Dialogs shown with ShowDialog are not disposed on close, so each is disposed here
            ' explicitly.
            frmTurboFolderLocationSelector.Close()
            frmTurboFolderLocationSelector.Dispose()
        End If
        frmTurboFolderRecreationConfirmer.Dispose()

        ' Runs whether the user confirmed, cancelled or failed, so the panel always matches the
        ' final config.
        UpdateAdvancedPanel()

    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected. The STR_ADMINISTRATOR row is protected, and
    ''' removal needs a Yes answer.
    ''' </summary>
    Private Sub btn_UserContro_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UserContro_Remove.Click
        If lvw_UserControl_UserList.SelectedItems.Count = 1 Then
            If lvw_UserControl_UserList.SelectedItems(0).Text = STR_ADMINISTRATOR Then
                MsgBox("'Administrator' cannot be removed.", MsgBoxStyle.Information, "SourceLink")
                Return
            End If
            If MsgBox("Do you want to remove '" & lvw_UserControl_UserList.SelectedItems(0).Text & "'?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SourceLink") = MsgBoxResult.Yes Then
                lvw_UserControl_UserList.Items.Remove(lvw_UserControl_UserList.SelectedItems(0))
                btn_Apply.Enabled = True
            End If

        End If


    End Sub

    ''' <summary>
    ''' Both radios share this handler; UpdateUserControlUI reads their state, so it runs once per
    ''' raised event.
    ''' </summary>
    Private Sub rbn_UserControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_UserControl_AllUser.CheckedChanged, rbn_UserControl_SelectiveUser.CheckedChanged
        If Me.Visible Then
            UpdateUserControlUI()
            btn_Apply.Enabled = True
        End If
    End Sub


    Private Sub cbx_AlwaysTop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_AlwaysTop.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Relies on the owner being a FrmSLBase; a different or missing owner makes the cast or call
    ''' throw. The display is refreshed after the selection dialog returns.
    ''' </summary>
    Private Sub btn_SelectSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectSource.Click

        DirectCast(Owner, FrmSLBase).ShowScannerSelection()

        RefreshScannerDisplay()

    End Sub

    ''' <summary>
    ''' The Yes/No pairs below differ only in which controls they watch; each just marks the dialog
    ''' as changed once it is visible.
    ''' </summary>
    Private Sub rbn_Account_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_AccountYes.CheckedChanged, rbn_AccountNo.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub rbn_Item_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_ItemNo.CheckedChanged, rbn_ItemYes.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub rbn_Customer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_CustomerNo.CheckedChanged, rbn_CustomerYes.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub rbn_Vendor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_VendorNo.CheckedChanged, rbn_VendorYes.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub


    Private Sub rbn_Employee_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_EmployeeNo.CheckedChanged, rbn_EmployeeYes.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub rbn_OtherNames_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_OtherNamesNo.CheckedChanged, rbn_OtherNamesYes.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub rbn_Txn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_TxnYes.CheckedChanged, rbn_TxnNo.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any change in the three AfterLink name boxes marks the dialog changed; the Blank rules for
    ''' boxes 2 and 3 are in separate handlers on the same events.
    ''' </summary>
    Private Sub cbb_AfterLinkMyOwnName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_AfterLinkMyOwnName1.SelectedIndexChanged, cbb_AfterLinkMyOwnName2.SelectedIndexChanged, cbb_AfterLinkMyOwnName3.SelectedIndexChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub cbb_TurboNameMyOwnName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_TurboNameMyOwnName1.SelectedIndexChanged, cbb_TurboNameMyOwnName2.SelectedIndexChanged, cbb_TurboNameMyOwnName3.SelectedIndexChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The folder dialog is shared by all Browse buttons, so Reset clears the previous button's
    ''' description and path first. Server_Personable browses from My Computer, and other editions
    ''' from the Desktop.
    ''' </summary>
    Private Sub btn_AutomationSettingRootOfTurboFolderBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AutomationSettingRootOfTurboFolderBrowse.Click
        FolderBrowserDialog_DefaultPath.Reset()
        FolderBrowserDialog_DefaultPath.Description = "Select Root of TurboFolder Path."
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.Desktop
        End If

        ' Starts in the typed folder if it exists, else the saved root, else the company file
        ' folder.
        If DirectoryExist(tbx_AutomationSettingRootOfTurboFolder.Text) Then
            FolderBrowserDialog_DefaultPath.SelectedPath = tbx_AutomationSettingRootOfTurboFolder.Text
        ElseIf DirectoryExist(objGeminiConfig.RootOfTurboFolder) Then
            FolderBrowserDialog_DefaultPath.SelectedPath = objGeminiConfig.RootOfTurboFolder
        Else
            FolderBrowserDialog_DefaultPath.SelectedPath = strCompanyFilePath
        End If
        If FolderBrowserDialog_DefaultPath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbx_AutomationSettingRootOfTurboFolder.Text = FolderBrowserDialog_DefaultPath.SelectedPath
            ' Stored paths end in a separator, e.g. C:\Scans becomes C:\Scans\, while a drive root
            ' like D:\ is left as is. Setting Text raises TextChanged, which enables Apply.
            If Not tbx_AutomationSettingRootOfTurboFolder.Text.EndsWith("\") Then
                tbx_AutomationSettingRootOfTurboFolder.Text &= "\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the root browser, but the fallback skips the saved config value and goes
    ''' straight to the company file folder.
    ''' </summary>
    Private Sub btn_AutomationSettingRootOfTurboFolderMappingBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AutomationSettingRootOfTurboFolderMappingBrowse.Click
        FolderBrowserDialog_DefaultPath.Reset()
        FolderBrowserDialog_DefaultPath.Description = "Select TurboFolder Mapping Path."
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.Desktop
        End If

        If DirectoryExist(tbx_AutomationSettingRootOfTurboFolderMapping.Text) Then
            FolderBrowserDialog_DefaultPath.SelectedPath = tbx_AutomationSettingRootOfTurboFolderMapping.Text
        Else
            FolderBrowserDialog_DefaultPath.SelectedPath = strCompanyFilePath
        End If
        If FolderBrowserDialog_DefaultPath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbx_AutomationSettingRootOfTurboFolderMapping.Text = FolderBrowserDialog_DefaultPath.SelectedPath
            ' Keeps the mapping path in the same trailing-backslash form as the other locations.
            If Not tbx_AutomationSettingRootOfTurboFolderMapping.Text.EndsWith("\") Then
                tbx_AutomationSettingRootOfTurboFolderMapping.Text &= "\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the source folder for files to be linked, with the same reset, root-folder and
    ''' fallback rules as the other Browse buttons.
    ''' </summary>
    Private Sub btn_ToBeLinkedFromBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ToBeLinkedFromBrowse.Click
        FolderBrowserDialog_DefaultPath.Reset()
        FolderBrowserDialog_DefaultPath.Description = "Select Files to Be Linked From Location."
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.Desktop
        End If

        If DirectoryExist(tbx_ToBeLinkedFromLocation.Text) Then
            FolderBrowserDialog_DefaultPath.SelectedPath = tbx_ToBeLinkedFromLocation.Text
        Else
            FolderBrowserDialog_DefaultPath.SelectedPath = strCompanyFilePath
        End If

        If FolderBrowserDialog_DefaultPath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbx_ToBeLinkedFromLocation.Text = FolderBrowserDialog_DefaultPath.SelectedPath
            ' Adding the backslash changes Text a second time, so TextChanged may fire twice; it
            ' only enables Apply, so this has no other effect.
            If Not tbx_ToBeLinkedFromLocation.Text.EndsWith("\") Then
                tbx_ToBeLinkedFromLocation.Text &= "\"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Picks the AfterLink destination folder; the start falls back to the company file folder when
    ''' the typed one is missing.
    ''' </summary>
    Private Sub btn_AfterLinkLocationBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AfterLinkLocationBrowse.Click
        FolderBrowserDialog_DefaultPath.Reset()
        FolderBrowserDialog_DefaultPath.Description = "Select AfterLink To Location."
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.Desktop
        End If

        If DirectoryExist(tbx_AfterLinkLocation.Text) Then
            FolderBrowserDialog_DefaultPath.SelectedPath = tbx_AfterLinkLocation.Text
        Else
            FolderBrowserDialog_DefaultPath.SelectedPath = strCompanyFilePath
        End If



        If FolderBrowserDialog_DefaultPath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbx_AfterLinkLocation.Text = FolderBrowserDialog_DefaultPath.SelectedPath
            If Not tbx_AfterLinkLocation.Text.EndsWith("\") Then
                tbx_AfterLinkLocation.Text &= "\"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Picks the folder that TurboScan auto drop writes to, with the same start-folder fallback.
    ''' </summary>
    Private Sub btn_TurboScanAutoDropLocationBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_TurboScanAutoDropLocationBrowse.Click
        FolderBrowserDialog_DefaultPath.Reset()
        FolderBrowserDialog_DefaultPath.Description = "Select TurboScan Auto Drop Location."
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            FolderBrowserDialog_DefaultPath.RootFolder = Environment.SpecialFolder.Desktop
        End If

        If DirectoryExist(tbx_TurboScanAutoDropLocation.Text) Then
            FolderBrowserDialog_DefaultPath.SelectedPath = tbx_TurboScanAutoDropLocation.Text
        Else
            FolderBrowserDialog_DefaultPath.SelectedPath = strCompanyFilePath
        End If


        If FolderBrowserDialog_DefaultPath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbx_TurboScanAutoDropLocation.Text = FolderBrowserDialog_DefaultPath.SelectedPath
            ' Normalised with a trailing backslash like the other locations.
            If Not tbx_TurboScanAutoDropLocation.Text.EndsWith("\") Then
                tbx_TurboScanAutoDropLocation.Text &= "\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' UpdateAfterLinkAction runs before Apply is enabled, so dependent controls follow the
    ''' checkbox immediately.
    ''' </summary>
    Private Sub cbx_AfterLinkEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_AfterLinkEnable.CheckedChanged
        If Me.Visible Then
            UpdateAfterLinkAction()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by the three naming radios; UpdateAfterLinkNameChange refreshes the name controls
    ''' from whichever is now checked.
    ''' </summary>
    Private Sub rbn_AfterLink_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_AfterLinkKeepTheSame.CheckedChanged, rbn_AfterLinkAutoRename.CheckedChanged, rbn_AfterLinkMyOwnName.CheckedChanged
        If Me.Visible Then
            UpdateAfterLinkNameChange()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the TurboName controls to match the checkbox.
    ''' </summary>
    Private Sub cbx_TurboScanUseTurboName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_TurboScanUseTurboName.CheckedChanged
        If Me.Visible Then
            UpdateTurboScanTurboName()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the auto-drop controls to match the checkbox.
    ''' </summary>
    Private Sub cbx_TurboScanAutoDrop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_TurboScanAutoDrop.CheckedChanged
        If Me.Visible Then
            UpdateTuboScanAutoDrop()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by both TurboScan naming radios; UpdateUseTurboName refreshes from their current
    ''' state.
    ''' </summary>
    Private Sub rbn_TurboScan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_TurboScanAutoRename.CheckedChanged, rbn_TurboScanMyOwnName.CheckedChanged
        If Me.Visible Then
            UpdateUseTurboName()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' When TurboFolder use is switched on and objGeminiConfig.TurboFolderHistory is set, the
    ''' folder structure is checked. It checks under the mapping root if mapping is enabled, else
    ''' the main root. Both roots come from the saved config, not the text boxes. Any result other
    ''' than Normal shows the message and sets ShowTurboFolderMapping. Turning it off skips the
    ''' check.
    ''' </summary>
    Private Sub cbx_AutomationSettingTurboFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_AutomationSettingTurboFolder.CheckedChanged
        If Me.Visible Then
            If cbx_AutomationSettingTurboFolder.Checked Then
                If objGeminiConfig.TurboFolderHistory Then
                    If objGeminiConfig.EnableTurboFolderMapping Then
                        Dim objTurboFolderHelper As New TurboFolderHelper
                        objTurboFolderHelper.CompanyFileName = strCompanyFileName
                        objTurboFolderHelper.RootOfTurboFolder = objGeminiConfig.RootOfTurboFolderMapping
                        Dim iTurboFolderStructureChk As TurboFolderHelper.enmTFStructureResult
                        iTurboFolderStructureChk = objTurboFolderHelper.CheckTurboFolderStr
                        ' A Normal result under the mapping root leaves ShowTurboFolderMapping
                        ' unchanged, whereas the non-mapping branch below clears it.
                        If iTurboFolderStructureChk = TurboFolderHelper.enmTFStructureResult.Normal Then

                        Else
                            'No compatible TurboFolder Found
                            Dim strMessage As String = "The TurboFolder does not exist on the specified location." & vbCrLf &
                                                       "Please either config TurboFolder Mapping location or recreate the TurboFolder."
                            MsgBox(strMessage, MsgBoxStyle.Information, "SourceLink")
                            objGeminiConfig.ShowTurboFolderMapping = True
                        End If
                    Else
                        Dim objTurboFolderHelper As New TurboFolderHelper
                        objTurboFolderHelper.CompanyFileName = strCompanyFileName
                        objTurboFolderHelper.RootOfTurboFolder = objGeminiConfig.RootOfTurboFolder
                        Dim iTurboFolderStructureChk As TurboFolderHelper.enmTFStructureResult
                        iTurboFolderStructureChk = objTurboFolderHelper.CheckTurboFolderStr
                        If iTurboFolderStructureChk = TurboFolderHelper.enmTFStructureResult.Normal Then
                            objGeminiConfig.ShowTurboFolderMapping = False
                        Else
                            'No compatible TurboFolder Found
                            Dim strMessage As String = "The TurboFolder does not exist on the specified location." & vbCrLf &
                                                       "Please either config TurboFolder Mapping location or recreate the TurboFolder."
                            MsgBox(strMessage, MsgBoxStyle.Information, "SourceLink")
                            objGeminiConfig.ShowTurboFolderMapping = True
                        End If
                    End If
                End If
            End If
            ' Runs for both ticking and unticking, after ShowTurboFolderMapping may have changed,
            ' so the panel reflects the check result.
            UpdateAdvancedPanel()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the advanced panel so the mapping controls follow the checkbox.
    ''' </summary>
    Private Sub cbx_AutomationSettingTurboFolderMapping_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_AutomationSettingTurboFolderMapping.CheckedChanged
        If Me.Visible Then
            UpdateAdvancedPanel()
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the structure viewer only while TurboFolder use is ticked. It views the mapping root
    ''' when mapping is enabled in the saved config, else the main root.
    ''' </summary>
    Private Sub btn_AutomationSettingTruboStruct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AutomationSettingTruboStruct.Click
        If cbx_AutomationSettingTurboFolder.Checked Then
            Dim frmFrmTurboFolderViewer As New FrmTurboFolderViewer
            frmFrmTurboFolderViewer.ShowDetailInSourceLinkOption = False
            If objGeminiConfig.EnableTurboFolderMapping Then
                frmFrmTurboFolderViewer.SetRootOfTurboFolder(objGeminiConfig.RootOfTurboFolderMapping, strCompanyFileName, objGeminiConfig)
            Else
                frmFrmTurboFolderViewer.SetRootOfTurboFolder(objGeminiConfig.RootOfTurboFolder, strCompanyFileName, objGeminiConfig)
            End If
            frmFrmTurboFolderViewer.TopMost = True
            ' The owner's always-on-top setting decides the final TopMost value; this again needs
            ' the owner to be a FrmSLBase.
            frmFrmTurboFolderViewer.TopMost = DirectCast(Owner, FrmSLBase).GetGeminiConfig.GetAlwaysTopMost
            frmFrmTurboFolderViewer.ShowInTaskbar = False
            frmFrmTurboFolderViewer.ShowDialog(Me)
            frmFrmTurboFolderViewer.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Typing or browsing into any location box marks the dialog changed once visible.
    ''' </summary>
    Private Sub tbx_AutomationSettingRootOfTurboFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbx_AutomationSettingRootOfTurboFolder.TextChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub tbx_AutomationSettingRootOfTurboFolderMapping_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbx_AutomationSettingRootOfTurboFolderMapping.TextChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub tbx_ToBeLinkedFromLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbx_ToBeLinkedFromLocation.TextChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub tbx_AfterLinkLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbx_AfterLinkLocation.TextChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    Private Sub tbx_TurboScanAutoDropLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbx_TurboScanAutoDropLocation.TextChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copy and Move share one handler; only the dirty flag changes.
    ''' </summary>
    Private Sub rbn_AfterLinkAction_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_AfterLinkActionCopyTo.CheckedChanged, rbn_AfterLinkActionMoveTo.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' User-selected versus all-linked-files share one handler; only the dirty flag changes.
    ''' </summary>
    Private Sub rbn_AfterLinkFileSelection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn_AfterLinkUserSelection.CheckedChanged, rbn_AfterLinkAllLinkedFiles.CheckedChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Changing the auto-name image type marks the dialog changed.
    ''' </summary>
    Private Sub cbb_AutoNameFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_AutoNameFileType.SelectedIndexChanged
        If Me.Visible Then
            btn_Apply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A blank second component forces the third to Blank, so a name cannot skip its middle part.
    ''' For example, with box 2 RefNum and box 3 Blank, setting box 2 to Blank keeps box 3 Blank.
    ''' This runs without the Me.Visible guard, so it also holds for values set while the form is
    ''' hidden.
    ''' </summary>
    Private Sub cbb_AfterLinkMyOwnName2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_AfterLinkMyOwnName2.SelectedIndexChanged
        If cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        End If
    End Sub

    ''' <summary>
    ''' Rejects a non-blank third component while the second is Blank. For example, box 2 Blank and
    ''' box 3 EntityName shows the notice and reverts box 3. The revert raises this event again,
    ''' which passes because the value is now Blank.
    ''' </summary>
    Private Sub cbb_AfterLinkMyOwnName3_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_AfterLinkMyOwnName3.SelectedIndexChanged
        If Not (cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString) Then
            If (cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString) Then
                ShowNoticeWindow("Invalid selection: Please select non-blank value on second box.", ContentAlignment.MiddleLeft)
                cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
            End If
        End If
    End Sub

#End Region

End Class
