' Loads a configuration object into the settings form. It keeps the object in the objGeminiConfig
' field, then copies each setting into the matching control: yes/no radio pairs, check boxes, path
' text boxes, and combo boxes whose items are enum member names. An enum value that no branch
' recognizes falls back to a fixed default control or clears the combo, so the form always shows
' some state. UpdateAdvancedPanel is called last, after every control has been filled.
Partial Friend Class FrmConfiguration
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Keeps objConfig in the form's field before reading it, and makes no null check. Each enum
    ''' setting is matched by an If/ElseIf chain that checks one radio button or combo entry per
    ''' recognized value.
    ''' </summary>
    Friend Sub SetGeminiConfig(ByVal objConfig As GeminiConfig)
        objGeminiConfig = objConfig
        ' List prompting has three recognized modes. Any other value checks rbn_ListNo, so an
        ' unexpected stored mode is shown the same as DoNotPrompt.
        If objGeminiConfig.GetListPromptMode() = GeminiConfig.PromptMode.AlwaysPrompt Then
            rbn_ListYes.Checked = True
        ElseIf objGeminiConfig.GetListPromptMode() = GeminiConfig.PromptMode.DoNotPrompt Then
            rbn_ListNo.Checked = True
        ElseIf objGeminiConfig.GetListPromptMode() = GeminiConfig.PromptMode.DetailSetting Then
            rbn_ListDetail.Checked = True
        Else
            'default
            rbn_ListNo.Checked = True
        End If

        ' Each Yes/No pair is set from the same getter, with the No button taking the negation, so
        ' exactly one button of the pair is checked. For example, False checks rbn_AccountNo and
        ' unchecks rbn_AccountYes. The same pattern repeats for customer, employee, item, other
        ' names and vendor.
        rbn_AccountYes.Checked = objGeminiConfig.GetAllowPromptAccount()
        rbn_AccountNo.Checked = Not objGeminiConfig.GetAllowPromptAccount()

        rbn_CustomerYes.Checked = objGeminiConfig.GetAllowPromptCustomer()
        rbn_CustomerNo.Checked = Not objGeminiConfig.GetAllowPromptCustomer()

        rbn_EmployeeYes.Checked = objGeminiConfig.GetAllowPromptEmployee()
        rbn_EmployeeNo.Checked = Not objGeminiConfig.GetAllowPromptEmployee()

        rbn_ItemYes.Checked = objGeminiConfig.GetAllowPromptItem()
        rbn_ItemNo.Checked = Not objGeminiConfig.GetAllowPromptItem()

        rbn_OtherNamesYes.Checked = objGeminiConfig.GetAllowPromptOtherNames()
        rbn_OtherNamesNo.Checked = Not objGeminiConfig.GetAllowPromptOtherNames()

        rbn_VendorYes.Checked = objGeminiConfig.GetAllowPromptVendor()
        rbn_VendorNo.Checked = Not objGeminiConfig.GetAllowPromptVendor()

        ' Unlike list mode, transaction prompting is matched against only two modes, and its
        ' default is Yes rather than No. A stored DetailSetting matches neither branch and checks
        ' rbn_TxnYes, just as AlwaysPrompt does.
        If objGeminiConfig.GetTxnPromptMode = GeminiConfig.PromptMode.AlwaysPrompt Then
            rbn_TxnYes.Checked = True
        ElseIf objGeminiConfig.GetTxnPromptMode = GeminiConfig.PromptMode.DoNotPrompt Then
            rbn_TxnNo.Checked = True
        Else
            'default
            rbn_TxnYes.Checked = True
        End If

        ' Copies the always-on-top preference into the check box as stored.
        cbx_AlwaysTop.Checked = objGeminiConfig.GetAlwaysTopMost()

        ' Copies the turbo folder flags and root paths directly into their check boxes and text
        ' boxes, with no validation or path normalisation here.
        cbx_AutomationSettingTurboFolder.Checked = objGeminiConfig.EnableTurboFolder

        tbx_AutomationSettingRootOfTurboFolder.Text = objGeminiConfig.RootOfTurboFolder

        cbx_AutomationSettingTurboFolderMapping.Checked = objGeminiConfig.EnableTurboFolderMapping

        tbx_AutomationSettingRootOfTurboFolderMapping.Text = objGeminiConfig.RootOfTurboFolderMapping

        ' The source location for files to be linked is copied as stored.
        tbx_ToBeLinkedFromLocation.Text = objGeminiConfig.FilesToBeLinkedFromLocation

        ' The enable flag is set separately from the action radios below. The Move/Copy choice is
        ' still loaded when the after-link option is off, so it is kept if the user turns the
        ' option on.
        cbx_AfterLinkEnable.Checked = objGeminiConfig.EnableAfterLinkOption
        ' An unrecognized after-link method is shown as MoveTo, the same as the first branch.
        If objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo Then
            rbn_AfterLinkActionMoveTo.Checked = True
        ElseIf objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.CopyTo Then
            rbn_AfterLinkActionCopyTo.Checked = True
        Else
            'default
            rbn_AfterLinkActionMoveTo.Checked = True
        End If

        ' The after-link destination path is copied as stored.
        tbx_AfterLinkLocation.Text = objGeminiConfig.AfterLinkLocation

        ' Only the fallback differs from the first branch here: an unrecognized file selection
        ' shows UserSelection, not AllLinkedFiles.
        If objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles Then
            rbn_AfterLinkAllLinkedFiles.Checked = True
        ElseIf objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection Then
            rbn_AfterLinkUserSelection.Checked = True
        Else
            'default
            rbn_AfterLinkUserSelection.Checked = True
        End If

        ' Three naming modes are recognized for after-link. Any other value checks KeepTheSame,
        ' leaving file names unchanged.
        If objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.KeepTheSame Then
            rbn_AfterLinkKeepTheSame.Checked = True
        ElseIf objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
            rbn_AfterLinkAutoRename.Checked = True
        ElseIf objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
            rbn_AfterLinkMyOwnName.Checked = True
        Else
            'default
            rbn_AfterLinkKeepTheSame.Checked = True
        End If

        ' Each of the three custom-name slots selects the combo item whose text is the enum
        ' member's name, taken from ToString. For example, LinkNum selects the item "LinkNum", so
        ' the combo's items must be spelled exactly like the members. An unrecognized value calls
        ' ResetText, which leaves the slot's displayed text empty instead of picking a default
        ' component.
        If (objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.LinkNum) Then
            cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.LinkNum.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.Blank) Then
            cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.EntityName) Then
            cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.EntityName.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RecordType) Then
            cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RefDate) Then
            cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RefNum) Then
            cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
        Else    'default
            cbb_AfterLinkMyOwnName1.ResetText()
        End If

        ' The second after-link name slot is filled the same way as the first.
        If (objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.LinkNum) Then
            cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.LinkNum.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.Blank) Then
            cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.EntityName) Then
            cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.EntityName.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RecordType) Then
            cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RefDate) Then
            cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RefNum) Then
            cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
        Else    'default
            cbb_AfterLinkMyOwnName2.ResetText()
        End If

        ' The third after-link name slot is filled the same way as the first two.
        If (objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.LinkNum) Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.LinkNum.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.Blank) Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.EntityName) Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.EntityName.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RecordType) Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RefDate) Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
        ElseIf (objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RefNum) Then
            cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
        Else    'default
            cbb_AfterLinkMyOwnName3.ResetText()
        End If

        ' Turbo naming recognizes only AutoName and CustomizedName. A stored KeepTheSame matches
        ' neither branch and falls through to the default, checking rbn_TurboScanAutoRename.
        cbx_TurboScanUseTurboName.Checked = objGeminiConfig.EnableTurboName
        If objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
            rbn_TurboScanAutoRename.Checked = True
        ElseIf objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
            rbn_TurboScanMyOwnName.Checked = True
        Else
            'default
            rbn_TurboScanAutoRename.Checked = True
        End If

        ' The turbo-name component slots mirror the after-link slots, using the same enum-name
        ' matching and the same ResetText fallback. One difference: the RecordType branch here
        ' assigns the combo's Text rather than SelectedItem.
        If (objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.LinkNum) Then
            cbb_TurboNameMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.LinkNum.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.Blank) Then
            cbb_TurboNameMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.EntityName) Then
            cbb_TurboNameMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.EntityName.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RecordType) Then
            cbb_TurboNameMyOwnName1.Text = GeminiConfig.AutoNameComponentType.RecordType.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RefDate) Then
            cbb_TurboNameMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RefNum) Then
            cbb_TurboNameMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
        Else    'default
            cbb_TurboNameMyOwnName1.ResetText()
        End If

        ' The second turbo-name slot is filled the same way as the first.
        If (objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.LinkNum) Then
            cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.LinkNum.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.Blank) Then
            cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.EntityName) Then
            cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.EntityName.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RecordType) Then
            cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RefDate) Then
            cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RefNum) Then
            cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
        Else    'default
            cbb_TurboNameMyOwnName2.ResetText()
        End If

        ' The third turbo-name slot is filled the same way as the other two.
        If (objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.LinkNum) Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.LinkNum.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.Blank) Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.EntityName) Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.EntityName.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RecordType) Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RefDate) Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
        ElseIf (objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RefNum) Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
        Else    'default
            cbb_TurboNameMyOwnName3.ResetText()
        End If

        ' The auto-drop flag and location are copied directly. The location is loaded whether or
        ' not the flag is set.
        cbx_TurboScanAutoDrop.Checked = objGeminiConfig.EnableAutoDrop
        tbx_TurboScanAutoDropLocation.Text = objGeminiConfig.AutoDropLocation

        ' The image file type is selected by its member name, as with the name slots. The default
        ' branch also selects PDF, so any unrecognized type is shown as PDF rather than left
        ' blank.
        If objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF Then
            cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.PDF.ToString
        ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG Then
            cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.JPG.ToString
        ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP Then
            cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.BMP.ToString
        ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF Then
            cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.TIF.ToString
        Else    'default
            cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.PDF.ToString
        End If

        ' Called only after every control above holds the loaded configuration, so it runs against
        ' the new values rather than the form's earlier state.
        UpdateAdvancedPanel()

    End Sub


End Class
