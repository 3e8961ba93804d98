' Copies the configuration form's controls into objGeminiConfig, saves the result through the
' owning FrmSLBase, and keeps the Automation tab's controls consistent with the TurboFolder
' settings. ApplySetting runs the sequence: save, CheckDefaultPath, CollectConfigSetting, an
' optional first-time InitializeTurboFolder, then save again. UpdateAdvancedPanel sets which
' TurboFolder and mapping controls are enabled or read-only, then refreshes the dependent
' sections, including UpdateFilesToBeLinked. Text boxes may show the TURBO_FOLDER marker instead
' of a path. CollectConfigSetting either turns that marker into a real folder path or skips it, so
' the marker text itself is never stored as a location.
Partial Friend Class FrmConfiguration
    Inherits System.Windows.Forms.Form

    '' Separate the config variables to each tab
    Private Sub CollectConfigSetting()
        '' General tab
        If Me.rbn_ListYes.Checked = True Then
            ' If none of the three list radio buttons is checked, the list prompt mode keeps its
            ' previous value. The per-entity flags below are written only in the DetailSetting
            ' branch, so under AlwaysPrompt or DoNotPrompt they keep whatever they held before.
            Me.objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.AlwaysPrompt)
        ElseIf Me.rbn_ListNo.Checked = True Then
            Me.objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.DoNotPrompt)
        ElseIf Me.rbn_ListDetail.Checked = True Then
            Me.objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.DetailSetting)
            ' Each flag comes from the "Yes" button alone, so anything other than Yes, including
            ' neither button checked, stores False.
            Me.objGeminiConfig.SetAllowPromptAccount(Me.rbn_AccountYes.Checked)
            Me.objGeminiConfig.SetAllowPromptCustomer(Me.rbn_CustomerYes.Checked)
            Me.objGeminiConfig.SetAllowPromptEmployee(Me.rbn_EmployeeYes.Checked)
            Me.objGeminiConfig.SetAllowPromptItem(Me.rbn_ItemYes.Checked)
            Me.objGeminiConfig.SetAllowPromptOtherNames(Me.rbn_OtherNamesYes.Checked)
            Me.objGeminiConfig.SetAllowPromptVendor(Me.rbn_VendorYes.Checked)
        End If

        ' Transactions have only two choices here; with neither checked, the transaction prompt
        ' mode is left unchanged.
        If Me.rbn_TxnYes.Checked = True Then
            Me.objGeminiConfig.SetTxnPromptMode(GeminiConfig.PromptMode.AlwaysPrompt)
        ElseIf Me.rbn_TxnNo.Checked = True Then
            Me.objGeminiConfig.SetTxnPromptMode(GeminiConfig.PromptMode.DoNotPrompt)
        End If

        Me.objGeminiConfig.SetAlwaysTopMost(Me.cbx_AlwaysTop.Checked)

        '' Automation tab
        Me.objGeminiConfig.EnableTurboFolder = Me.cbx_AutomationSettingTurboFolder.Checked

        ' An empty root box leaves the stored RootOfTurboFolder as it was. UpdateAdvancedPanel
        ' clears this box when TurboFolder is switched off, and the saved root survives that.
        If Me.tbx_AutomationSettingRootOfTurboFolder.Text.Length <> 0 Then
            Me.objGeminiConfig.RootOfTurboFolder = Me.tbx_AutomationSettingRootOfTurboFolder.Text
        End If

        '' enable Turbo Folder Mapping (#809)
        Me.objGeminiConfig.EnableTurboFolderMapping = Me.cbx_AutomationSettingTurboFolderMapping.Checked

        ' Unlike the TurboFolder root, an empty mapping box does clear the stored mapping root.
        ' UpdateAdvancedPanel empties this box whenever mapping is unavailable or unchecked.
        If Me.tbx_AutomationSettingRootOfTurboFolderMapping.Text.Length = 0 Then
            Me.objGeminiConfig.RootOfTurboFolderMapping = ""
        Else
            Me.objGeminiConfig.RootOfTurboFolderMapping = Me.tbx_AutomationSettingRootOfTurboFolderMapping.Text
        End If

        '' Files that you want to be Linked From
        If Me.tbx_ToBeLinkedFromLocation.Text = TURBO_FOLDER Then
            ' When the box shows the marker, the real path is derived from a root plus the company
            ' file name. The mapping root is used only if mapping was just enabled above. Both the
            ' flag and the root were assigned earlier in this method, so this must stay after
            ' them. Example: mapping checked with root R gives GetToBeProcessedFolderPath(R,
            ' company); mapping unchecked uses RootOfTurboFolder instead.
            If Me.objGeminiConfig.EnableTurboFolderMapping Then
                Me.objGeminiConfig.FilesToBeLinkedFromLocation = TurboFolderHelper.GetToBeProcessedFolderPath(Me.objGeminiConfig.RootOfTurboFolderMapping, Callback.strCompanyFileName)
            Else
                Me.objGeminiConfig.FilesToBeLinkedFromLocation = TurboFolderHelper.GetToBeProcessedFolderPath(Me.objGeminiConfig.RootOfTurboFolder, Callback.strCompanyFileName)
            End If
        Else
            ' A typed path is stored exactly as entered, including an empty one.
            Me.objGeminiConfig.FilesToBeLinkedFromLocation = Me.tbx_ToBeLinkedFromLocation.Text
        End If


        Me.objGeminiConfig.EnableAfterLinkOption = Me.cbx_AfterLinkEnable.Checked

        ' MoveTo is both the first choice and the fallback when neither radio button is checked.
        If Me.rbn_AfterLinkActionMoveTo.Checked = True Then
            Me.objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo
        ElseIf Me.rbn_AfterLinkActionCopyTo.Checked = True Then
            Me.objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.CopyTo
        Else
            Me.objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo
        End If

        ' The location is overwritten only by a real typed path. The marker or an empty box keeps
        ' the previously stored AfterLinkLocation.
        If Me.tbx_AfterLinkLocation.Text <> TURBO_FOLDER And Me.tbx_AfterLinkLocation.Text.Length <> 0 Then
            Me.objGeminiConfig.AfterLinkLocation = Me.tbx_AfterLinkLocation.Text
        End If

        ' When neither button is checked, the selection falls back to UserSelection.
        If Me.rbn_AfterLinkAllLinkedFiles.Checked = True Then
            Me.objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles
        ElseIf Me.rbn_AfterLinkUserSelection.Checked = True Then
            Me.objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection
        Else
            Me.objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection
        End If

        ' KeepTheSame is the fallback when no naming option is checked.
        If Me.rbn_AfterLinkKeepTheSame.Checked = True Then
            Me.objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.KeepTheSame
        ElseIf Me.rbn_AfterLinkAutoRename.Checked = True Then
            Me.objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName
        ElseIf Me.rbn_AfterLinkMyOwnName.Checked = True Then
            Me.objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName
        Else
            Me.objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.KeepTheSame
        End If

        ' Each name-component combo is matched by comparing its text with the enum member names
        ' from ToString. The items must therefore be spelled exactly as those names. Any other
        ' text, including an empty box, becomes _Unknown_. Example: "RefNum" maps to RefNum, while
        ' "" falls through to the Else branch.
        If Me.cbb_AfterLinkMyOwnName1.Text = GeminiConfig.AutoNameComponentType.LinkNum.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.LinkNum
        ElseIf Me.cbb_AfterLinkMyOwnName1.Text = GeminiConfig.AutoNameComponentType.Blank.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.Blank
        ElseIf Me.cbb_AfterLinkMyOwnName1.Text = GeminiConfig.AutoNameComponentType.EntityName.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.EntityName
        ElseIf Me.cbb_AfterLinkMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RecordType
        ElseIf Me.cbb_AfterLinkMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RefDate.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RefDate
        ElseIf Me.cbb_AfterLinkMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RefNum.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RefNum
        Else
            Me.objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType._Unknown_
        End If

        ' Same name matching as the first slot, applied to the second after-link component.
        If Me.cbb_AfterLinkMyOwnName2.Text = GeminiConfig.AutoNameComponentType.LinkNum.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.LinkNum
        ElseIf Me.cbb_AfterLinkMyOwnName2.Text = GeminiConfig.AutoNameComponentType.Blank.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.Blank
        ElseIf Me.cbb_AfterLinkMyOwnName2.Text = GeminiConfig.AutoNameComponentType.EntityName.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.EntityName
        ElseIf Me.cbb_AfterLinkMyOwnName2.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RecordType
        ElseIf Me.cbb_AfterLinkMyOwnName2.Text = GeminiConfig.AutoNameComponentType.RefDate.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RefDate
        ElseIf Me.cbb_AfterLinkMyOwnName2.Text = GeminiConfig.AutoNameComponentType.RefNum.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RefNum
        Else
            Me.objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType._Unknown_
        End If

        ' Same name matching, applied to the third after-link component.
        If Me.cbb_AfterLinkMyOwnName3.Text = GeminiConfig.AutoNameComponentType.LinkNum.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.LinkNum
        ElseIf Me.cbb_AfterLinkMyOwnName3.Text = GeminiConfig.AutoNameComponentType.Blank.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.Blank
        ElseIf Me.cbb_AfterLinkMyOwnName3.Text = GeminiConfig.AutoNameComponentType.EntityName.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.EntityName
        ElseIf Me.cbb_AfterLinkMyOwnName3.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RecordType
        ElseIf Me.cbb_AfterLinkMyOwnName3.Text = GeminiConfig.AutoNameComponentType.RefDate.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RefDate
        ElseIf Me.cbb_AfterLinkMyOwnName3.Text = GeminiConfig.AutoNameComponentType.RefNum.ToString() Then
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RefNum
        Else
            Me.objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType._Unknown_
        End If

        Me.objGeminiConfig.EnableTurboName = Me.cbx_TurboScanUseTurboName.Checked

        ' TurboName has no KeepTheSame option; with neither button checked it falls back to
        ' AutoName.
        If Me.rbn_TurboScanAutoRename.Checked = True Then
            Me.objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName
        ElseIf Me.rbn_TurboScanMyOwnName.Checked = True Then
            Me.objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName
        Else
            Me.objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName
        End If

        ' The three TurboName component combos use the same name matching as the after-link slots,
        ' and unmatched text again becomes _Unknown_.
        If Me.cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.LinkNum.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.LinkNum
        ElseIf Me.cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.Blank.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.Blank
        ElseIf Me.cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.EntityName.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.EntityName
        ElseIf Me.cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RecordType
        ElseIf Me.cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RefDate.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RefDate
        ElseIf Me.cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RefNum.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RefNum
        Else
            Me.objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType._Unknown_
        End If

        ' Second TurboName component, matched the same way.
        If Me.cbb_TurboNameMyOwnName2.Text = GeminiConfig.AutoNameComponentType.LinkNum.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.LinkNum
        ElseIf Me.cbb_TurboNameMyOwnName2.Text = GeminiConfig.AutoNameComponentType.Blank.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.Blank
        ElseIf Me.cbb_TurboNameMyOwnName2.Text = GeminiConfig.AutoNameComponentType.EntityName.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.EntityName
        ElseIf Me.cbb_TurboNameMyOwnName2.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RecordType
        ElseIf Me.cbb_TurboNameMyOwnName2.Text = GeminiConfig.AutoNameComponentType.RefDate.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RefDate
        ElseIf Me.cbb_TurboNameMyOwnName2.Text = GeminiConfig.AutoNameComponentType.RefNum.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RefNum
        Else
            Me.objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType._Unknown_
        End If

        ' Third TurboName component, matched the same way.
        If Me.cbb_TurboNameMyOwnName3.Text = GeminiConfig.AutoNameComponentType.LinkNum.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.LinkNum
        ElseIf Me.cbb_TurboNameMyOwnName3.Text = GeminiConfig.AutoNameComponentType.Blank.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.Blank
        ElseIf Me.cbb_TurboNameMyOwnName3.Text = GeminiConfig.AutoNameComponentType.EntityName.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.EntityName
        ElseIf Me.cbb_TurboNameMyOwnName3.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RecordType
        ElseIf Me.cbb_TurboNameMyOwnName3.Text = GeminiConfig.AutoNameComponentType.RefDate.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RefDate
        ElseIf Me.cbb_TurboNameMyOwnName3.Text = GeminiConfig.AutoNameComponentType.RefNum.ToString() Then
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RefNum
        Else
            Me.objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType._Unknown_
        End If

        Me.objGeminiConfig.EnableAutoDrop = Me.cbx_TurboScanAutoDrop.Checked
        ' Follows the same rule as AfterLinkLocation: the marker or empty text keeps the stored
        ' AutoDropLocation.
        If Me.tbx_TurboScanAutoDropLocation.Text <> TURBO_FOLDER _
            And Me.tbx_TurboScanAutoDropLocation.Text.Length <> 0 Then

            Me.objGeminiConfig.AutoDropLocation = Me.tbx_TurboScanAutoDropLocation.Text
        End If

        '' User Control
        If Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser _
            Or Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser Then
            ' Only the two unlimited server types can switch between AllUser and SelectiveUser
            ' here. The 5- and 10-user types are never changed by this form.
            If Me.rbn_UserControl_AllUser.Checked = True Then
                Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser
            Else
                Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser
            End If
        End If

        ' This runs after the switch above, so choosing SelectiveUser in this same Apply already
        ' rebuilds the list. For AllUser the stored ValidUserList is left untouched.
        If Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server5UserVersion _
            Or Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server10UserVersion _
            Or Me.objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser Then

            ' A fresh list replaces the old one, so users removed from the list view are dropped
            ' instead of lingering.
            Me.objGeminiConfig.ValidUserList = New System.Collections.ArrayList()
            For i As Integer = 0 To Me.lvw_UserControl_UserList.Items.Count - 1
                ' Only each list item's Text is kept. Any subitems in the list view are not
                ' stored.
                Me.objGeminiConfig.ValidUserList.Add(Me.lvw_UserControl_UserList.Items(i).Text)
            Next
        End If

        '' Update the AutoNameImageType from the UI
        If Me.cbb_AutoNameFileType.Text = GeminiConfig.AutoNameImageType.PDF.ToString() Then
            Me.objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF
        ElseIf Me.cbb_AutoNameFileType.Text = GeminiConfig.AutoNameImageType.JPG.ToString() Then
            Me.objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG
        ElseIf Me.cbb_AutoNameFileType.Text = GeminiConfig.AutoNameImageType.BMP.ToString() Then
            Me.objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP
        ElseIf Me.cbb_AutoNameFileType.Text = GeminiConfig.AutoNameImageType.TIF.ToString() Then
            Me.objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF
        Else
            ' Text matching none of the four type names, including an empty box, falls back to
            ' PDF.
            Me.objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when both saves succeed. A failed save, or any exception caught below,
    ''' returns False, so callers can keep the form open.
    ''' </summary>
    Private Function ApplySetting() As Boolean

        Try
            '' Saving the updated config for Company Name...
            If Not CType(Owner, ElneDor.FrmSLBase).SaveUpdatedConfig() Then
                ' If this first save fails, Apply stops before any control values have been copied
                ' into objGeminiConfig.
                Return False
            End If

            '' Make sure to user input the default path
            CheckDefaultPath()

            '' Collection config settings
            CollectConfigSetting()

            '' If enabling TurboFolder for company file, then initialize TurboFolder if needed
            If Me.objGeminiConfig.EnableTurboFolder And Not Me.objGeminiConfig.TurboFolderHistory Then
                ' This runs after CollectConfigSetting, so initialization sees the root just taken
                ' from the form. It runs only when TurboFolder is enabled and TurboFolderHistory
                ' is not yet set.
                InitializeTurboFolder()
            End If

            ' The second save persists the collected values and anything InitializeTurboFolder
            ' changed in the configuration.
            If Not CType(Owner, ElneDor.FrmSLBase).SaveUpdatedConfig() Then
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Any exception from the saves, path check, collection or initialization ends up here.
            ' The user gets the message with the FCFG-211 code, and Apply reports failure.
            ShowNoticeWindow("Unexpected error has occurred on saving configuration:" + vbCrLf + ex.Message, ContentAlignment.MiddleLeft, "Warning [FCFG-211]")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' There are three states: TurboFolder off, on with history, and on without history. Each one
    ''' sets the root, mapping, structure and recreate controls. Each then calls the same four
    ''' refresh methods so the dependent sections follow the new state.
    ''' </summary>
    Private Sub UpdateAdvancedPanel()
        If Me.cbx_AutomationSettingTurboFolder.Checked Then
            '' Check whether TurboFolder is in use before
            If Me.objGeminiConfig.TurboFolderHistory Then
                ' Once TurboFolder has history, its root is shown from the config but locked. The
                ' box is read-only and browsing is disabled, while recreate becomes available.
                Me.btn_AutomationSettingRootOfTurboFolderBrowse.Enabled = False
                Me.tbx_AutomationSettingRootOfTurboFolder.Enabled = True
                Me.tbx_AutomationSettingRootOfTurboFolder.Text = Me.objGeminiConfig.RootOfTurboFolder
                Me.tbx_AutomationSettingRootOfTurboFolder.ReadOnly = True

                '' doing the same job for Turbo Folder Mapping
                Me.btn_AutomationSettingTruboStruct.Enabled = True
                Me.btn_AutomationSettingTurboFolderRecreate.Enabled = True

                ' The mapping checkbox is offered only when the config's ShowTurboFolderMapping
                ' allows it.
                Me.cbx_AutomationSettingTurboFolderMapping.Enabled = Me.objGeminiConfig.ShowTurboFolderMapping
                If Me.cbx_AutomationSettingTurboFolderMapping.Enabled Then
                    ' When mapping is checked, its root is shown and editable. Otherwise the box
                    ' is cleared and read-only, so the next CollectConfigSetting stores an empty
                    ' mapping root.
                    If Me.cbx_AutomationSettingTurboFolderMapping.Checked Then
                        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Enabled = True
                        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Enabled = True
                        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Text = Me.objGeminiConfig.RootOfTurboFolderMapping
                        Me.tbx_AutomationSettingRootOfTurboFolderMapping.ReadOnly = False
                    Else
                        Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Enabled = False
                        Me.tbx_AutomationSettingRootOfTurboFolderMapping.Enabled = True
                        Me.tbx_AutomationSettingRootOfTurboFolderMapping.ResetText()
                        Me.tbx_AutomationSettingRootOfTurboFolderMapping.ReadOnly = True
                    End If
                Else
                    ' When mapping is not offered, its box is cleared, disabled and read-only,
                    ' with the same empty-root effect on the next collect.
                    Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Enabled = False
                    Me.tbx_AutomationSettingRootOfTurboFolderMapping.Enabled = False
                    Me.tbx_AutomationSettingRootOfTurboFolderMapping.ResetText()
                    Me.tbx_AutomationSettingRootOfTurboFolderMapping.ReadOnly = True
                End If

            Else
                ' Without history, the root can still be chosen by browsing, and the stored root
                ' is shown as a starting value. Structure, mapping and recreate stay disabled
                ' until history exists.
                Me.btn_AutomationSettingRootOfTurboFolderBrowse.Enabled = True
                Me.tbx_AutomationSettingRootOfTurboFolder.Enabled = True
                Me.tbx_AutomationSettingRootOfTurboFolder.Text = Me.objGeminiConfig.RootOfTurboFolder

                '' doing the same job for Turbo Folder Mapping
                Me.btn_AutomationSettingTruboStruct.Enabled = False

                ' The mapping text is cleared here too, so collecting in this state writes an
                ' empty mapping root.
                Me.cbx_AutomationSettingTurboFolderMapping.Enabled = False
                Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Enabled = False
                Me.tbx_AutomationSettingRootOfTurboFolderMapping.Enabled = True
                Me.tbx_AutomationSettingRootOfTurboFolderMapping.ResetText()
                Me.tbx_AutomationSettingRootOfTurboFolderMapping.ReadOnly = True

                Me.btn_AutomationSettingTurboFolderRecreate.Enabled = False
            End If
            ' These refreshes read the TurboFolder checkbox, so they must run after the controls
            ' above are set.
            Me.UpdateFilesToBeLinked()
            Me.UpdateAfterLinkAction()
            Me.UpdateTurboScan()
            Me.UpdateValidUserListFromGeminiCfg()
        Else
            ' Clearing the root box does not erase the saved root, because CollectConfigSetting
            ' ignores an empty root box.
            Me.btn_AutomationSettingRootOfTurboFolderBrowse.Enabled = False
            Me.tbx_AutomationSettingRootOfTurboFolder.ResetText()
            Me.tbx_AutomationSettingRootOfTurboFolder.Enabled = False
            Me.btn_AutomationSettingTruboStruct.Enabled = False

            '' doing the same job for Turbo Folder Mapping
            Me.cbx_AutomationSettingTurboFolderMapping.Checked = False
            ' Mapping is forced off before it is disabled, so the next collect stores
            ' EnableTurboFolderMapping as False along with an empty mapping root.
            Me.cbx_AutomationSettingTurboFolderMapping.Enabled = False
            Me.btn_AutomationSettingRootOfTurboFolderMappingBrowse.Enabled = False
            Me.tbx_AutomationSettingRootOfTurboFolderMapping.ResetText()
            Me.tbx_AutomationSettingRootOfTurboFolderMapping.Enabled = False

            Me.btn_AutomationSettingTurboFolderRecreate.Enabled = False

            '' Restore the related info of TurboFolder from the config
            Me.tbx_ToBeLinkedFromLocation.Text = Me.objGeminiConfig.FilesToBeLinkedFromLocation
            ' These settings and the link location above are reloaded from the saved config. Any
            ' unsaved edits to them are discarded when TurboFolder is switched off.
            Me.cbx_AfterLinkEnable.Checked = Me.objGeminiConfig.EnableAfterLinkOption
            Me.cbx_TurboScanUseTurboName.Checked = Me.objGeminiConfig.EnableTurboName
            Me.cbx_TurboScanAutoDrop.Checked = Me.objGeminiConfig.EnableAutoDrop

            ' The same four refreshes run as in the enabled branch, now with TurboFolder
            ' unchecked.
            Me.UpdateFilesToBeLinked()
            Me.UpdateAfterLinkAction()
            Me.UpdateTurboScan()
            Me.UpdateValidUserListFromGeminiCfg()
        End If
        ' Update repaints the form's invalidated areas so the changed control states show at once.
        Me.Update()
    End Sub

    ''' <summary>
    ''' With TurboFolder checked, the link-from box is locked to the marker, which
    ''' CollectConfigSetting later turns into a real folder path. Unchecking it makes the box
    ''' editable again.
    ''' </summary>
    Private Sub UpdateFilesToBeLinked()
        If Me.cbx_AutomationSettingTurboFolder.Checked Then
            Me.tbx_ToBeLinkedFromLocation.ReadOnly = True
            Me.tbx_ToBeLinkedFromLocation.Text = TURBO_FOLDER
            Me.btn_ToBeLinkedFromBrowse.Enabled = False
        Else
            Me.tbx_ToBeLinkedFromLocation.ReadOnly = False
            ' Only the marker is cleared, so a path the user typed survives toggling. Without
            ' this, a leftover marker with TurboFolder off would still be resolved to a
            ' TurboFolder path on Apply.
            If Me.tbx_ToBeLinkedFromLocation.Text = TURBO_FOLDER Then
                Me.tbx_ToBeLinkedFromLocation.ResetText()
            End If
            Me.btn_ToBeLinkedFromBrowse.Enabled = True
        End If
    End Sub

End Class
