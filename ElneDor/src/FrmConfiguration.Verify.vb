' Validates and normalizes the settings entered on the configuration form, and keeps some of its
' controls consistent with each other. Two naming combo box handlers keep the third name component
' blank whenever the second one is blank. RefreshScannerDisplay reads the TWAIN device state from
' objGeminiConfig and fills the scanner labels, using GetAdjustedShortString to fit long text to a
' label's width. VerifyConfig runs the folder checks in a fixed order and stops at the first
' failure with a message box and False. Along the way it appends trailing backslashes to several
' path text boxes and can create missing folders after asking the user through FrmCallee.
Partial Friend Class FrmConfiguration
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    '----------------------------------------------------------------------------
    '   Check the box1 to see if it is a blank
    '   If the box1 is blank then set the slection to blank
    '----------------------------------------------------------------------------
    Private Sub cbb_TurboNameMyOwnName2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_TurboNameMyOwnName2.SelectedIndexChanged
        ' A blank second component forces the third to blank, so a later component never follows
        ' an empty one.
        If cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString Then
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        End If
    End Sub
    '----------------------------------------------------------------------------
    '   Check the box1 to see if it is a blank
    '   If the box2 is not a blank and the box1 is blank then show a warning
    '----------------------------------------------------------------------------
    Private Sub cbb_TurboNameMyOwnName3_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbb_TurboNameMyOwnName3.SelectedIndexChanged

        ' The third box may only hold a non-blank value when the second box is non-blank.
        If Not (cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString) AndAlso (cbb_TurboNameMyOwnName2.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString) Then
            ShowNoticeWindow("Invalid selection: Please select non-blank value on second box.", ContentAlignment.MiddleLeft)
            ' Resetting the selection raises SelectedIndexChanged again, but the box is then
            ' blank, so the condition is false and the handler does not loop.
            cbb_TurboNameMyOwnName3.SelectedItem = GeminiConfig.AutoNameComponentType.Blank.ToString
        End If
    End Sub
    ''' <summary>
    ''' Fills the scanner and feeder labels from the TWAIN object, with three outcomes: no TWAIN
    ''' object or no current device gives "[Unknown]", zero devices gives "[Not Available]", and
    ''' otherwise the device name and ADF support are shown.
    ''' </summary>
    Private Sub RefreshScannerDisplay()
        If objGeminiConfig.GetTwain Is Nothing = False Then
            ' A negative DeviceCount matches neither branch, so the labels keep whatever text they
            ' already had.
            If objGeminiConfig.GetTwain.DeviceCount = 0 Then
                lbl_ScannerName.Text = "Scanner: " + "[Not Available]"
                lbl_ADFSupport.Text = "Automatic Feeder: " + "[Not Available]"
            ElseIf objGeminiConfig.GetTwain.DeviceCount > 0 Then
                Dim objIndex = objGeminiConfig.GetTwain.CurrentDevice
                ' CurrentDevice is used as an index into DeviceName, and a negative value is
                ' treated as no selected device.
                If objIndex >= 0 Then
                    lbl_ScannerName.Text = GetAdjustedShortString("Scanner: " + objGeminiConfig.GetTwain.DeviceName(objIndex), lbl_ScannerName)
                    lbl_ADFSupport.Text = GetAdjustedShortString("Automatic Feeder: " + objGeminiConfig.GetTwain.HasADF.ToString, lbl_ADFSupport)
                Else
                    lbl_ScannerName.Text = "Scanner: " + "[Unknown]"
                    lbl_ADFSupport.Text = "Automatic Feeder: " + "[Unknown]"
                End If
            End If
        Else
            lbl_ScannerName.Text = "Scanner: " + "[Unknown]"
            lbl_ADFSupport.Text = "Automatic Feeder: " + "[Unknown]"
        End If
    End Sub
    ''' <summary>
    ''' Returns strTemp unchanged if it fits objLabel's width in objLabel's font. Otherwise it cuts
    ''' the text and pads it with dots so that it fills the label without going past its edge.
    ''' </summary>
    Private Function GetAdjustedShortString(ByVal strTemp As String, ByVal objLabel As Label) As String
        ' MeasureString returns a Single, and assigning it to an Integer rounds it, so all the
        ' width comparisons below work in whole pixels.
        Dim intWidth As Integer = objLabel.CreateGraphics.MeasureString(strTemp, objLabel.Font).Width
        Dim intCount As Integer
        Dim intTempWidth As Integer
        If intWidth > objLabel.Width Then
            ' Leaves room for the two dots that are always appended after cutting.
            Dim intTempMax As Integer = objLabel.Width - objLabel.CreateGraphics.MeasureString("..", objLabel.Font).Width
            intCount = 0
            ' Grows the prefix one character at a time until it reaches the space left for text.
            ' Because the whole string is wider than the label, some prefix always reaches that
            ' limit before Substring runs past the end.
            Do Until intTempWidth >= intTempMax
                intCount += 1
                intTempWidth = objLabel.CreateGraphics.MeasureString(strTemp.Substring(0, intCount), objLabel.Font).Width
            Loop
            ' Drops the last measured character, which was the first one to reach the limit, and
            ' appends "..". Example with 10px characters, 8px for "..", and a 100px label: the
            ' limit is 92, and the loop stops at 10 characters (100 >= 92), so 9 characters plus
            ' ".." are kept (98px).
            strTemp = strTemp.Substring(0, intCount - 1) + ".."
            ' Adds single dots while one more dot still fits inside the label. In the example,
            ' 98px plus a 4px dot would reach 100, so no dot is added.
            Do Until objLabel.CreateGraphics.MeasureString(strTemp + ".", objLabel.Font).Width >= objLabel.Width
                strTemp = strTemp + "."
            Loop
        End If
        Return strTemp
    End Function

    '-------------------------------------------------------------------------------------------------
    '   A function that check if the default path exists
    '   (If not valid, sets a default directory)
    '-------------------------------------------------------------------------------------------------
    Private Sub CheckDefaultPath()
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then

        End If
    End Sub


    '-------------------------------------------------------------------------------------------------
    '   A function that verify the config data
    '   (Returns, True : the data is valid, False: otherwise)
    '-------------------------------------------------------------------------------------------------
    Private Function VerifyConfig() As Boolean
        ' Checks run top to bottom, and the first failure shows a message and returns False. Any
        ' exception shows its message and also returns False.
        Try
            Dim StrTempMsg As String

            ' The TurboFolder root is only validated when the feature is enabled and checked and
            ' mapping is off. With mapping on, the mapping location is checked further down
            ' instead.
            If cbx_AutomationSettingTurboFolder.Enabled And cbx_AutomationSettingTurboFolder.Checked And cbx_AutomationSettingTurboFolderMapping.Checked = False Then
                If tbx_AutomationSettingRootOfTurboFolder.Text.Length = 0 Then
                    StrTempMsg = "The TurboFolder location is not specified. Please specify a valid location."
                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                    Return False
                Else
                    ' The trailing backslash is written back into the text box, so the value later
                    ' saved and compared always ends with "\".
                    If tbx_AutomationSettingRootOfTurboFolder.Text.EndsWith("\") = False Then tbx_AutomationSettingRootOfTurboFolder.Text &= "\"

                    '---------------- CHECK HISTORY DB------------------
                    If objGeminiConfig.TurboFolderHistory Then

                        ' With history enabled, the folder must already exist, and the user is not
                        ' offered to create it.
                        If FileManager.DirectoryExist(tbx_AutomationSettingRootOfTurboFolder.Text) = False Then
                            StrTempMsg = "The TurboFolder does not exist at the specified location." & vbCrLf & "Please either specify the valid location at the TurboFolder Mapping location or turn off TurboFolder feature."
                            MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                            Return False
                        Else
                            If cbx_AutomationSettingTurboFolderMapping.Enabled And cbx_AutomationSettingTurboFolderMapping.Checked Then
                                'do nothing
                            Else
                                ' TurboFolderHelper needs both the company file name and the root
                                ' before CheckTurboFolderStr can judge the folder structure. Any
                                ' result other than Normal fails validation.
                                Dim TFHelper As New TurboFolderHelper
                                TFHelper.CompanyFileName = strCompanyFileName
                                TFHelper.RootOfTurboFolder = tbx_AutomationSettingRootOfTurboFolder.Text

                                If TFHelper.CheckTurboFolderStr = TurboFolderHelper.enmTFStructureResult.Normal Then
                                    'do nothing
                                Else
                                    StrTempMsg = "The TurboFolder is not peroperly constructed at the specified location." & vbCrLf & "Please, either recreate the TurboFolder at the desired place or turn off TurboFolder feature."
                                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                    Return False
                                End If
                            End If
                        End If

                    Else
                        ' Without history, a missing root folder may be created. Declining the
                        ' prompt fails validation just like a failed creation does.
                        If FileManager.DirectoryExist(tbx_AutomationSettingRootOfTurboFolder.Text) = False Then
                            Dim FrmCallee As New FrmCallee
                            With FrmCallee
                                .Text = "SourceLink"
                                .StartPosition = FormStartPosition.CenterScreen
                                .TopMost = True
                                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                                .lblMsg.Text = "The TurboFolder location does not exist. Would you like to create a new folder?"
                                ' FrmCallee is modal and TopMost, and only a Yes result leads to
                                ' creating the folder.
                                If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                                    If FileManager.CreateDirectory(tbx_AutomationSettingRootOfTurboFolder.Text) = False Then
                                        StrTempMsg = "Failed to create a TurboFolder. Please specify a valid location."
                                        MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                        Return False
                                    End If
                                Else
                                    StrTempMsg = "Failed to create a TurboFolder. Please specify a valid location."
                                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                    Return False
                                End If
                            End With
                        End If
                    End If
                End If

            End If
            ' This check is independent of the TurboFolder check above and runs whenever mapping
            ' is enabled and checked.
            If cbx_AutomationSettingTurboFolderMapping.Enabled And cbx_AutomationSettingTurboFolderMapping.Checked Then
                If tbx_AutomationSettingRootOfTurboFolderMapping.Text.Length = 0 Then
                    StrTempMsg = "The TurboFolder Mapping location is not specified. Please specify a valid location."
                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                    Return False
                Else
                    ' The backslash is appended before the comparison, so "D:\TF" and "D:\TF\" are
                    ' treated as the same path.
                    If tbx_AutomationSettingRootOfTurboFolderMapping.Text.EndsWith("\") = False Then tbx_AutomationSettingRootOfTurboFolderMapping.Text &= "\"
                    ' The comparison ignores case, so "D:\TF\" and "d:\tf\" count as the same
                    ' location and the mapping is rejected.
                    If tbx_AutomationSettingRootOfTurboFolderMapping.Text.ToLower = tbx_AutomationSettingRootOfTurboFolder.Text.ToLower Then
                        StrTempMsg = "TurboFolder Mapping location is not valid. Please either specify a valid location, or disable the TurboFolder Mapping."
                        MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                        Return False
                    Else
                        ' The mapping root is validated against the company file by the helper's
                        ' shared check.
                        If TurboFolderHelper.CheckRootOfTurboFolder(tbx_AutomationSettingRootOfTurboFolderMapping.Text, strCompanyFileName) = False Then
                            StrTempMsg = "The TurboFolder Mapping location is not valid. Please specify a valid location."
                            MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                            Return False
                        End If
                    End If
                End If
            End If

            ' The 'Files To Be Processed' location is only checked when the TurboFolder is not
            ' both enabled and checked. An empty location skips the check, and no backslash is
            ' appended to this path.
            If (cbx_AutomationSettingTurboFolder.Enabled And cbx_AutomationSettingTurboFolder.Checked) = False Then
                '---------------------------------------------------------------
                If tbx_ToBeLinkedFromLocation.Text.Length > 0 And FileManager.DirectoryExist(tbx_ToBeLinkedFromLocation.Text) = False Then
                    ' Offers to create the missing folder. A No answer or a failed creation both
                    ' return False.
                    Dim FrmCallee As New FrmCallee
                    With FrmCallee
                        .Text = "SourceLink"
                        .StartPosition = FormStartPosition.CenterScreen
                        .TopMost = True
                        .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                        .lblMsg.Text = "'Files To Be Processed' location does not exist. Would you like to create a new folder?"
                        If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                            If FileManager.CreateDirectory(tbx_ToBeLinkedFromLocation.Text) = False Then
                                StrTempMsg = "Failed to create 'Files To Be Processed' location. Please specify a valid location."
                                MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                Return False
                            End If
                        Else
                            'Display a warning
                            StrTempMsg = "Please specify a valid location for 'Files To Be Processed' location."
                            MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                            Return False
                        End If
                    End With
                    '---------------------------------------------------------------
                End If
            End If

            ' When Move/Copy after linking is on, the target must be non-empty. Its backslash is
            ' normalized, and a missing folder is created only if the user agrees.
            If cbx_AfterLinkEnable.Enabled And cbx_AfterLinkEnable.Checked Then
                If tbx_AfterLinkLocation.Text.Length = 0 Then
                    StrTempMsg = "'Move/Copy To' location is not specified. Please specify a valid location."
                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                    Return False
                Else
                    ' Normalizing the path before DirectoryExist means the folder created below
                    ' already carries the trailing backslash.
                    If tbx_AfterLinkLocation.Text.EndsWith("\") = False Then tbx_AfterLinkLocation.Text &= "\"
                    If FileManager.DirectoryExist(tbx_AfterLinkLocation.Text) = False Then
                        Dim FrmCallee As New FrmCallee
                        With FrmCallee
                            .Text = "SourceLink"
                            .StartPosition = FormStartPosition.CenterScreen
                            .TopMost = True
                            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                            .lblMsg.Text = "'Move/Copy To' location does not exist. Would you like to create a new folder?"
                            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                                If FileManager.CreateDirectory(tbx_AfterLinkLocation.Text) = False Then
                                    StrTempMsg = "Failed to create 'Move/Copy To' location. Please specify a valid location."
                                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                    Return False
                                End If
                            Else
                                'Display a warning
                                StrTempMsg = "Failed to create 'Move/Copy To' location. Please specify a valid location."
                                MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                Return False
                            End If
                        End With
                    End If
                End If
            End If

            ' The Scan In Drop location follows the same rules as the Move/Copy target: it must be
            ' non-empty, ends with "\", and is created only if the user agrees.
            If cbx_TurboScanAutoDrop.Enabled And cbx_TurboScanAutoDrop.Checked Then
                If tbx_TurboScanAutoDropLocation.Text.Length = 0 Then
                    StrTempMsg = "'Scan In Drop' location is not specified. Please specify a valid location."
                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                    Return False
                Else
                    If tbx_TurboScanAutoDropLocation.Text.EndsWith("\") = False Then tbx_TurboScanAutoDropLocation.Text &= "\"
                    If FileManager.DirectoryExist(tbx_TurboScanAutoDropLocation.Text) = False Then
                        Dim FrmCallee As New FrmCallee
                        With FrmCallee
                            .Text = "SourceLink"
                            .StartPosition = FormStartPosition.CenterScreen
                            .TopMost = True
                            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                            .lblMsg.Text = "'Scan In Drop' location does not exist. Would you like to create a new folder?"
                            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                                If FileManager.CreateDirectory(tbx_TurboScanAutoDropLocation.Text) = False Then
                                    StrTempMsg = "Failed to create 'Scan In Drop' location. Please specify a valid location."
                                    MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                    Return False
                                End If
                            Else
                                'Display a warning
                                StrTempMsg = "Failed to create 'Scan In Drop' location. Please specify a valid location."
                                MsgBox(StrTempMsg, MsgBoxStyle.Information, "SourceLink")
                                Return False
                            End If
                        End With
                    End If
                End If
            End If

            ' Reached only when every enabled check has passed. Any folders created along the way
            ' remain in place.
            Return True
        Catch ex As Exception

            ' Exceptions from any check, including folder creation or the helpers, are reported to
            ' the user rather than rethrown.
            MsgBox("Unexpected Error has occurred." + vbCrLf + ex.Message, MsgBoxStyle.Critical, "SourceLink")
            Return False
        End Try

    End Function

End Class
