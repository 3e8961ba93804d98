' Keeps the configuration form's after-link, scan-naming, auto-drop and user-control widgets
' consistent with two master switches: the turbo folder checkbox and each section's own enable
' checkbox. Each Update routine reads those checkboxes and the stored settings in objGeminiConfig,
' then sets the Enabled, ReadOnly, Checked and Text state of the dependent controls. The top-level
' routines set their own controls first and then call the narrower ones, so the narrower routines
' see the fresh state. Turbo folder mode pins the locations to TURBO_FOLDER and turns off custom
' naming. The file also builds the turbo folder structure, reports failures through a modal notice
' dialog, and fills the user list from the stored valid users.
Imports ElneDor.TurboFolderHelper
Imports ElneDor.TurboFolderHelper.enmTFStructureResult

Partial Friend Class FrmConfiguration
    Inherits System.Windows.Forms.Form

#Region " Form Update Control "
    ''' <summary>
    ''' In turbo mode the enable checkbox is disabled but its Checked value is left alone, so this
    ''' branch never consults it; the move/copy radios are set here directly instead of through
    ''' UpdateAfterLinkMethod. Outside turbo mode the enable checkbox decides whether the location
    ''' and naming controls are usable, and the helper routines are then called to settle the radios
    ''' and combo boxes.
    ''' </summary>
    Private Sub UpdateAfterLinkAction()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

            cbx_AfterLinkEnable.Enabled = False

            rbn_AfterLinkActionMoveTo.Enabled = True
            rbn_AfterLinkActionCopyTo.Enabled = True

            ' The location is shown as TURBO_FOLDER but made read-only with browsing off, so the
            ' user cannot point the turbo-folder action elsewhere.
            tbx_AfterLinkLocation.ReadOnly = True
            tbx_AfterLinkLocation.Text = TURBO_FOLDER
            btn_AfterLinkLocationBrowse.Enabled = False

            rbn_AfterLinkAllLinkedFiles.Enabled = True
            rbn_AfterLinkUserSelection.Enabled = True
            UpdateAfterLinkFileSelection()

            rbn_AfterLinkKeepTheSame.Enabled = True
            rbn_AfterLinkAutoRename.Enabled = True
            ' Custom naming is disabled before UpdateAfterLinkNameChange runs; that routine then
            ' moves the selection to keep-the-same if the custom radio was still checked and
            ' clears the three combo boxes.
            rbn_AfterLinkMyOwnName.Enabled = False
            cbb_AfterLinkMyOwnName1.Enabled = False
            cbb_AfterLinkMyOwnName2.Enabled = False
            cbb_AfterLinkMyOwnName3.Enabled = False

            UpdateAfterLinkNameChange()
        Else
            ' Non Turbo Folder

            cbx_AfterLinkEnable.Enabled = True
            If cbx_AfterLinkEnable.Checked = True Then
                ' After Link Enable is checked

                UpdateAfterLinkMethod()

                tbx_AfterLinkLocation.Enabled = True
                tbx_AfterLinkLocation.ReadOnly = False
                ' The stored location is reloaded on every call, so text typed into the box that
                ' has not been saved to objGeminiConfig is replaced whenever this routine runs.
                tbx_AfterLinkLocation.Text = objGeminiConfig.AfterLinkLocation
                btn_AfterLinkLocationBrowse.Enabled = True

                UpdateAfterLinkFileSelection()

                rbn_AfterLinkKeepTheSame.Enabled = True
                rbn_AfterLinkAutoRename.Enabled = True
                rbn_AfterLinkMyOwnName.Enabled = True

                UpdateAfterLinkNameChange()
            Else
                ' After Link Enable is not enabled

                UpdateAfterLinkMethod()

                ' The box stays Enabled but becomes read-only and is emptied, so no location is
                ' shown while the after-link action is switched off.
                tbx_AfterLinkLocation.Enabled = True
                tbx_AfterLinkLocation.ReadOnly = True
                tbx_AfterLinkLocation.ResetText()
                btn_AfterLinkLocationBrowse.Enabled = False

                UpdateAfterLinkFileSelection()

                ' Only Enabled is cleared on the naming radios and their Checked state is kept;
                ' UpdateAfterLinkNameChange then clears and disables the custom-name combo boxes
                ' for this case.
                rbn_AfterLinkKeepTheSame.Enabled = False
                rbn_AfterLinkAutoRename.Enabled = False
                rbn_AfterLinkMyOwnName.Enabled = False
                UpdateAfterLinkNameChange()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the Enabled state of the move/copy radios changes here and never which one is checked:
    ''' both are enabled in turbo mode or when the after-link action is on, and both are disabled
    ''' otherwise.
    ''' </summary>
    Private Sub UpdateAfterLinkMethod()

        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

            rbn_AfterLinkActionMoveTo.Enabled = True
            rbn_AfterLinkActionCopyTo.Enabled = True

        Else
            ' Non Turbo Folder

            If cbx_AfterLinkEnable.Checked = True Then
                ' After Link Enable is checked

                rbn_AfterLinkActionMoveTo.Enabled = True
                rbn_AfterLinkActionCopyTo.Enabled = True
            Else
                ' After Link Enable is not checked

                rbn_AfterLinkActionMoveTo.Enabled = False
                rbn_AfterLinkActionCopyTo.Enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' When the radios are usable, the one matching the stored AfterLinkFileSelection is checked; a
    ''' stored value other than AllLinkedFiles or UserSelection leaves whichever radio is already
    ''' checked. When the after-link action is off, the radios are only disabled and keep their
    ''' checked state.
    ''' </summary>
    Private Sub UpdateAfterLinkFileSelection()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder
            rbn_AfterLinkAllLinkedFiles.Enabled = True
            rbn_AfterLinkUserSelection.Enabled = True
            If objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles Then
                rbn_AfterLinkAllLinkedFiles.Checked = True
            ElseIf objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection Then
                rbn_AfterLinkUserSelection.Checked = True
            End If
        Else
            ' Non Turbo Folder
            If cbx_AfterLinkEnable.Checked = True Then
                ' After Link Enable is checked

                rbn_AfterLinkAllLinkedFiles.Enabled = True
                rbn_AfterLinkUserSelection.Enabled = True

                If objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles Then
                    rbn_AfterLinkAllLinkedFiles.Checked = True
                ElseIf objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection Then
                    rbn_AfterLinkUserSelection.Checked = True
                End If
            Else
                ' After Link Enable is not checked
                rbn_AfterLinkAllLinkedFiles.Enabled = False
                rbn_AfterLinkUserSelection.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' In turbo mode only keep-the-same and auto-rename are allowed, so custom naming is switched
    ''' off and its combo boxes are cleared. Outside turbo mode the three combo boxes are enabled
    ''' only when the custom-name radio is checked; if none of the three radios is checked the combo
    ''' boxes are left as they are.
    ''' </summary>
    Private Sub UpdateAfterLinkNameChange()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

            rbn_AfterLinkKeepTheSame.Enabled = True
            rbn_AfterLinkAutoRename.Enabled = True

            ' Keep-the-same is forced when there is no usable stored choice or the stored or
            ' visible choice is custom naming. Example: stored CustomizedName gives keep-the-same
            ' checked, while stored AutoRename with the auto-rename radio checked leaves it
            ' checked.
            If objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType._Nothing_ Or _
                objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType._Unknown_ Or _
                objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Or _
                rbn_AfterLinkMyOwnName.Checked Then
                rbn_AfterLinkKeepTheSame.Checked = True
            End If

            rbn_AfterLinkMyOwnName.Enabled = False
            cbb_AfterLinkMyOwnName1.ResetText()
            cbb_AfterLinkMyOwnName1.Enabled = False
            cbb_AfterLinkMyOwnName2.ResetText()
            cbb_AfterLinkMyOwnName2.Enabled = False
            cbb_AfterLinkMyOwnName3.ResetText()
            cbb_AfterLinkMyOwnName3.Enabled = False
        Else
            ' Non Turbo Folder
            If cbx_AfterLinkEnable.Checked = True Then
                ' After Link Enable is checked

                If rbn_AfterLinkKeepTheSame.Checked = True Then
                    ' For keep-the-same and auto-rename the combo boxes are only disabled and
                    ' their text is kept; clearing happens only when the after-link action is
                    ' switched off.
                    cbb_AfterLinkMyOwnName1.Enabled = False
                    cbb_AfterLinkMyOwnName2.Enabled = False
                    cbb_AfterLinkMyOwnName3.Enabled = False
                ElseIf rbn_AfterLinkAutoRename.Checked Then
                    cbb_AfterLinkMyOwnName1.Enabled = False
                    cbb_AfterLinkMyOwnName2.Enabled = False
                    cbb_AfterLinkMyOwnName3.Enabled = False
                ElseIf rbn_AfterLinkMyOwnName.Checked Then
                    cbb_AfterLinkMyOwnName1.Enabled = True
                    ' A slot whose stored component is _Nothing_ or _Unknown_ falls back to a
                    ' default: RecordType, RefNum and RefDate for slots one to three. Otherwise
                    ' the stored component is selected; items are matched by the enum member name
                    ' as a string.
                    If objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType._Nothing_ Or _
                    objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType._Unknown_ Then
                        cbb_AfterLinkMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
                    Else
                        cbb_AfterLinkMyOwnName1.SelectedItem = objGeminiConfig.AfterLinkMyOwnName1.ToString
                    End If

                    cbb_AfterLinkMyOwnName2.Enabled = True
                    If objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType._Nothing_ Or _
                    objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType._Unknown_ Then
                        cbb_AfterLinkMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
                    Else
                        cbb_AfterLinkMyOwnName2.SelectedItem = objGeminiConfig.AfterLinkMyOwnName2.ToString
                    End If

                    cbb_AfterLinkMyOwnName3.Enabled = True
                    If objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType._Nothing_ Or _
                    objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType._Unknown_ Then
                        cbb_AfterLinkMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
                    Else
                        cbb_AfterLinkMyOwnName3.SelectedItem = objGeminiConfig.AfterLinkMyOwnName3.ToString
                    End If
                End If
            Else
                ' After Link Enable is not checked
                cbb_AfterLinkMyOwnName1.ResetText()
                ' With the after-link action off, each combo box is emptied before it is disabled.
                cbb_AfterLinkMyOwnName1.Enabled = False
                cbb_AfterLinkMyOwnName2.ResetText()
                cbb_AfterLinkMyOwnName2.Enabled = False
                cbb_AfterLinkMyOwnName3.ResetText()
                cbb_AfterLinkMyOwnName3.Enabled = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' In turbo mode the use-turbo-name and auto-drop checkboxes are locked, auto-rename is forced,
    ''' custom naming is cleared and disabled, and the auto-drop location is pinned to TURBO_FOLDER.
    ''' Outside turbo mode all the work is passed to UpdateTurboScanTurboName.
    ''' </summary>
    Private Sub UpdateTurboScan()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

            cbx_TurboScanUseTurboName.Enabled = False
            cbx_TurboScanAutoDrop.Enabled = False

            ' Setting Checked before Enabled still works because Checked on a disabled radio
            ' button can be set from code.
            rbn_TurboScanAutoRename.Checked = True
            rbn_TurboScanAutoRename.Enabled = True
            rbn_TurboScanMyOwnName.Enabled = False

            cbb_TurboNameMyOwnName1.ResetText()
            cbb_TurboNameMyOwnName1.Enabled = False
            cbb_TurboNameMyOwnName2.ResetText()
            cbb_TurboNameMyOwnName2.Enabled = False
            cbb_TurboNameMyOwnName3.ResetText()
            cbb_TurboNameMyOwnName3.Enabled = False

            cbb_AutoNameFileType.Enabled = True

            ' The stored image type picks the matching combo item, and any value other than PDF,
            ' JPG, BMP or TIF falls back to PDF.
            If objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF Then
                cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.PDF.ToString
            ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG Then
                cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.JPG.ToString
            ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP Then
                cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.BMP.ToString
            ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF Then
                cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.TIF.ToString
            Else
                cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.PDF.ToString
            End If

            ' Only the text, ReadOnly flag and browse button change here; the box's Enabled state
            ' keeps whatever the non-turbo routines last set.
            tbx_TurboScanAutoDropLocation.Text = TURBO_FOLDER
            tbx_TurboScanAutoDropLocation.ReadOnly = True
            btn_TurboScanAutoDropLocationBrowse.Enabled = False
        Else
            ' Non Turbo Folder

            cbx_TurboScanUseTurboName.Enabled = True
            UpdateTurboScanTurboName()
        End If
    End Sub
    ''' <summary>
    ''' Does nothing in turbo mode, where UpdateTurboScan has already fixed these controls. Outside
    ''' turbo mode the use-turbo-name checkbox decides whether the naming radios, the file type and
    ''' the auto-drop option can be used.
    ''' </summary>
    Private Sub UpdateTurboScanTurboName()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

        Else
            ' Non Turbo Folder

            cbx_TurboScanUseTurboName.Enabled = True
            If cbx_TurboScanUseTurboName.Checked = True Then
                ' Use Turbo Name is checked

                rbn_TurboScanAutoRename.Enabled = True
                rbn_TurboScanMyOwnName.Enabled = True

                cbb_AutoNameFileType.Enabled = True

                ' Same mapping as in UpdateTurboScan: PDF, JPG, BMP or TIF select their own item
                ' and any other stored value selects PDF.
                If objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF Then
                    cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.PDF.ToString
                ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG Then
                    cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.JPG.ToString
                ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP Then
                    cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.BMP.ToString
                ElseIf objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF Then
                    cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.TIF.ToString
                Else
                    cbb_AutoNameFileType.SelectedItem = GeminiConfig.AutoNameImageType.PDF.ToString
                End If

                ' Called after the naming radios are enabled so that UpdateUseTurboName can enable
                ' and fill the custom-name combo boxes to match the checked radio.
                UpdateUseTurboName()
                ' Turbo Scan Auto-drop option
                cbx_TurboScanAutoDrop.Enabled = True
                UpdateTuboScanAutoDrop()
            Else
                ' Use Turbo Name is not checked

                rbn_TurboScanAutoRename.Enabled = False
                rbn_TurboScanMyOwnName.Enabled = False

                ' The combo boxes are cleared here because UpdateUseTurboName, called just below,
                ' does nothing when use-turbo-name is unchecked.
                cbb_TurboNameMyOwnName1.ResetText()
                cbb_TurboNameMyOwnName1.Enabled = False
                cbb_TurboNameMyOwnName2.ResetText()
                cbb_TurboNameMyOwnName2.Enabled = False
                cbb_TurboNameMyOwnName3.ResetText()
                cbb_TurboNameMyOwnName3.Enabled = False

                cbb_AutoNameFileType.Enabled = False

                UpdateUseTurboName()

                ' Turbo Scan Auto-drop option
                cbx_TurboScanAutoDrop.Enabled = False
                UpdateTuboScanAutoDrop()
            End If


            ' Turbo Scan Auto-drop option
            cbx_TurboScanAutoDrop.Enabled = True
            ' Auto-drop state is derived once more after both branches. UpdateTuboScanAutoDrop
            ' disables the checkbox itself when use-turbo-name is unchecked, so the final state
            ' still follows that checkbox.
            UpdateTuboScanAutoDrop()
        End If
    End Sub
    ''' <summary>
    ''' Acts only outside turbo mode and only while use-turbo-name is checked; in every other case
    ''' the combo boxes keep their current state. With auto-rename the combo boxes are disabled but
    ''' keep their text, with custom naming they are refilled, and with no radio checked they are
    ''' cleared and disabled.
    ''' </summary>
    Private Sub UpdateUseTurboName()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

        Else
            ' Non Turbo Folder

            If cbx_TurboScanUseTurboName.Checked Then
                ' Use Turbo Name is checked

                If rbn_TurboScanAutoRename.Checked Then
                    ' Auto Rename is checked

                    cbb_TurboNameMyOwnName1.Enabled = False
                    cbb_TurboNameMyOwnName2.Enabled = False
                    cbb_TurboNameMyOwnName3.Enabled = False

                ElseIf rbn_TurboScanMyOwnName.Checked Then
                    ' My Own Name is checked

                    cbb_TurboNameMyOwnName1.ResetText()
                    ' Each combo box is cleared and then given its stored component. If the stored
                    ' component is _Nothing_ or _Unknown_ it gets the slot default instead:
                    ' RecordType, RefNum and RefDate, the same defaults used for after-link
                    ' naming.
                    cbb_TurboNameMyOwnName1.Enabled = True
                    If objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType._Nothing_ Or _
                    objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType._Unknown_ Then
                        cbb_TurboNameMyOwnName1.SelectedItem = GeminiConfig.AutoNameComponentType.RecordType.ToString
                    Else
                        cbb_TurboNameMyOwnName1.SelectedItem = objGeminiConfig.TurboNameMyOwnName1.ToString
                    End If

                    cbb_TurboNameMyOwnName2.ResetText()
                    cbb_TurboNameMyOwnName2.Enabled = True
                    If objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType._Nothing_ Or _
                    objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType._Unknown_ Then
                        cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.RefNum.ToString
                    Else
                        cbb_TurboNameMyOwnName2.SelectedItem = objGeminiConfig.TurboNameMyOwnName2.ToString
                    End If

                    cbb_TurboNameMyOwnName3.ResetText()
                    cbb_TurboNameMyOwnName3.Enabled = True
                    If objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType._Nothing_ Or _
                    objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType._Unknown_ Then
                        cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.RefDate.ToString
                    Else
                        cbb_TurboNameMyOwnName3.SelectedItem = objGeminiConfig.TurboNameMyOwnName3.ToString
                    End If

                Else
                    ' No naming option is checked

                    cbb_TurboNameMyOwnName1.ResetText()
                    cbb_TurboNameMyOwnName1.Enabled = False
                    cbb_TurboNameMyOwnName2.ResetText()
                    cbb_TurboNameMyOwnName2.Enabled = False
                    cbb_TurboNameMyOwnName3.ResetText()
                    cbb_TurboNameMyOwnName3.Enabled = False
                End If
            End If
        End If
        Return
    End Sub
    ''' <summary>
    ''' Acts only outside turbo mode. The location box stays Enabled in every branch and only its
    ''' ReadOnly flag, text and browse button change. The stored AutoDropLocation is shown and
    ''' editable only while both use-turbo-name and auto-drop are checked.
    ''' </summary>
    Private Sub UpdateTuboScanAutoDrop()
        If cbx_AutomationSettingTurboFolder.Checked Then
            ' Turbo Folder

        Else
            ' Non Turbo Folder
            If cbx_TurboScanUseTurboName.Checked Then
                ' Use Turbo Name is checked

                cbx_TurboScanAutoDrop.Enabled = True
                If cbx_TurboScanAutoDrop.Checked Then
                    ' Turbo Scan Auto-drop option is checked
                    ' The location need to be filled.

                    tbx_TurboScanAutoDropLocation.Enabled = True
                    tbx_TurboScanAutoDropLocation.ReadOnly = False
                    ' The stored location is reloaded on each call, so unsaved typed text is
                    ' replaced.
                    tbx_TurboScanAutoDropLocation.Text = objGeminiConfig.AutoDropLocation
                    btn_TurboScanAutoDropLocationBrowse.Enabled = True

                Else
                    ' Turbo Scan Auto-drop option is not checked
                    ' The userselected auto-drop location is not mandatory.

                    tbx_TurboScanAutoDropLocation.Enabled = True
                    tbx_TurboScanAutoDropLocation.ReadOnly = True
                    tbx_TurboScanAutoDropLocation.ResetText()
                    btn_TurboScanAutoDropLocationBrowse.Enabled = False
                End If
            Else
                ' Use Turbo Name is not checked

                cbx_TurboScanAutoDrop.Enabled = False
                ' Without use-turbo-name the auto-drop option is locked and the location box is
                ' emptied and made read-only, whatever the auto-drop checkbox says.
                tbx_TurboScanAutoDropLocation.Enabled = True
                tbx_TurboScanAutoDropLocation.ReadOnly = True
                tbx_TurboScanAutoDropLocation.ResetText()
                btn_TurboScanAutoDropLocationBrowse.Enabled = False
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Points a TurboFolderHelper at the current company file and the configured root, asks it to
    ''' set up the folder, and then returns True only if its structure check reports Normal. A
    ''' structure that is not Normal returns False without any message. An exception shows a titled
    ''' notice with the exception text and also returns False, so callers cannot tell the two
    ''' failures apart from the result.
    ''' </summary>
    Private Function InitializeTurboFolder() As Boolean
        Try
            Dim TurboFolderHandler As New TurboFolderHelper
            TurboFolderHandler.CompanyFileName = strCompanyFileName
            TurboFolderHandler.RootOfTurboFolder = objGeminiConfig.RootOfTurboFolder
            TurboFolderHandler.SetupTurboFolder()

            ' Check the return structure, if Normal, return true, otherwise, false
            If TurboFolderHandler.CheckTurboFolderStr() = enmTFStructureResult.Normal Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Need to show notice window if the operation is failed
            ShowNoticeWindow("Unexpected error has occurred when it creates TurboFolder:" & vbCrLf & ex.Message, _
                             Drawing.ContentAlignment.MiddleLeft, _
                             "Warning [FCFG-211]")

            Return False
        End Try

    End Function


    ''' <summary>
    ''' Shows a modal, topmost notice owned by this form, titled "Warning", with the caller's label
    ''' alignment. ShowDialog blocks until the user closes the notice.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String, _
                             ByVal LabelAlignment As Drawing.ContentAlignment)
        Dim objNotice As FrmNotice = New FrmNotice

        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen

        objNotice.Label.Text = strMessage
        objNotice.Label.TextAlign = LabelAlignment

        objNotice.ShowInTaskbar = False
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False

        objNotice.ShowDialog(Me)
        Return
    End Sub
    ''' <summary>
    ''' Same as the two-argument version but with a caller-supplied title; the notice is disposed
    ''' once ShowDialog returns. InitializeTurboFolder uses this form to show its error code in the
    ''' title.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String, _
                             ByVal LabelAlignment As Drawing.ContentAlignment, ByVal strTitle As String)
        Dim objNotice As FrmNotice = New FrmNotice

        objNotice.Text = strTitle
        objNotice.TopMost = True
        objNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen

        objNotice.Label.Text = strMessage
        objNotice.Label.TextAlign = LabelAlignment

        objNotice.ShowInTaskbar = False
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False

        objNotice.ShowDialog(Me)
        objNotice.Dispose()
        Return
    End Sub
    ''' <summary>
    ''' Same dialog with the title "Warning" and the message aligned to the top left.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim objNotice As FrmNotice = New FrmNotice
        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen

        objNotice.Label.Text = strMessage
        objNotice.Label.TextAlign = ContentAlignment.TopLeft

        objNotice.ShowInTaskbar = False
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False

        objNotice.ShowDialog(Me)
        Return
    End Sub

    ''' <summary>
    ''' The user list applies only to the multi-user server version. There,
    ''' ServerUnlimitedUserVersionAllUser selects the all-users radio and any other server type
    ''' selects the selective-user radio, and UpdateUserControlUI then rebuilds the list. For every
    ''' other version only the list view's columns are removed.
    ''' </summary>
    Private Sub UpdateValidUserListFromGeminiCfg()
        If enmSourceLinkVersion = SourceLinkVersion.Server_MultiUser Then
            If objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser Then
                rbn_UserControl_AllUser.Checked = True
            Else
                rbn_UserControl_SelectiveUser.Checked = True
            End If
            ' Called explicitly after the radio is set, so the list is rebuilt from the radio
            ' state chosen just above.
            UpdateUserControlUI()
        Else
            ' This is not a server version. It does not need to clear the user list
            lvw_UserControl_UserList.Columns.Clear()
        End If
    End Sub
    ''' <summary>
    ''' ListView.Clear removes both items and columns, so the selective branch adds its single
    ''' column again on each call and a repeated call never doubles it. In all-users mode the list
    ''' is left empty and the selection group is disabled. In selective mode each entry of
    ''' ValidUserList is added as one item in stored order.
    ''' </summary>
    Private Sub UpdateUserControlUI()

        If rbn_UserControl_AllUser.Checked = True Then
            lvw_UserControl_UserList.Clear()
            gbx_UserContro_UserSelection.Enabled = False

        Else

            gbx_UserContro_UserSelection.Enabled = True

            ' Clear the item (especially when it swaps the option)

            lvw_UserControl_UserList.Clear()

            ' The column is made 10 pixels narrower than the list view itself, with right-aligned
            ' text.
            lvw_UserControl_UserList.Columns.Add("User Windows Login Name", lvw_UserControl_UserList.Width - 10, HorizontalAlignment.Right)
            ' Add the column of the user into user list
            For iCounter As Integer = 0 To objGeminiConfig.ValidUserList.Count - 1
                lvw_UserControl_UserList.Items.Add(CStr(objGeminiConfig.ValidUserList.Item(iCounter)))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Searches the list items in order and returns True at the first whose lower-cased text equals
    ''' strUserName exactly; an empty list returns False. strUserName itself is not lower-cased, so
    ''' the match ignores case only if the caller passes it in lower case. Example: an item "Admin"
    ''' matches "admin" but not "Admin".
    ''' </summary>
    Private Function bolIsThisExistingUser(ByVal strUserName As String) As Boolean
        For iCounter As Integer = 0 To lvw_UserControl_UserList.Items.Count - 1
            If lvw_UserControl_UserList.Items(iCounter).Text.ToLower = strUserName Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
