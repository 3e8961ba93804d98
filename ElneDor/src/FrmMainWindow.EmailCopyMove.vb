' Holds the actions behind the linked-item list: emailing selected or all linked files, choosing a
' copy or move destination for one file, showing file or folder properties, and carrying out
' stored copy and move plans. Every action reads shared state from the owning FrmSLBase (the
' linked-item list, the path-mapping condition, the record item and the configuration), so this
' form must be owned by a FrmSLBase for the casts to succeed. Stored paths are passed through the
' mapping condition's GetReplacedPath before any disk check or transfer. DoCopyTo and DoMoveTo
' only record an after-save option and target path on the list; the files are transferred later,
' when DoPerformCopyToMoveToAction walks the whole list. Failures are caught per action and shown
' in a notice window tagged with a code.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Friend Class FrmMainWindow
	Inherits System.Windows.Forms.Form

    'This method create a new outlook email with all selected files.
    'If attachRecord is true then the exported file of the transaction will be attached as well.
    Private Sub DoCreateEmailWithSelectedLinks(ByVal attachRecord As Boolean)
        ' The outer handler (FMW-302) covers failures while gathering paths; the inner one covers
        ' building and sending the email.
        Try
            If lvw_List.SelectedItems Is Nothing = False Then
                Dim lstLinkedFile As ListOfLinkedItems = DirectCast(Owner, FrmSLBase).GetListofLinkedFile
                Dim SelectedList As ArrayList = New ArrayList
                ' Selected list view indices are used directly as indices into the linked-item
                ' list, so this relies on list view row i matching linked item i.
                For i = 0 To lvw_List.SelectedIndices.Count - 1
                    Dim index As Integer = lvw_List.SelectedIndices.Item(i)
                    ' Only File entries are collected, so selected folders are skipped; a
                    ' selection made only of folders leaves the list empty and leads to the notice
                    ' below.
                    If lstLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.File Then
                        ' Fetches the same linked-item list from the owner again, so it resolves
                        ' the same path that lstLinkedFile would.
                        Dim linkedFilePath As String = DirectCast(Owner, FrmSLBase).GetListofLinkedFile.GetFullPath(lvw_List.SelectedIndices.Item(i))
                        ' The stored path is rewritten by the mapping condition, so the email gets
                        ' the path as mapped rather than as recorded.
                        Dim replacedFilePath As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(linkedFilePath)
                        SelectedList.Add(replacedFilePath)
                    End If
                Next

                Try

                    Dim qbRecItem As QBRecordItem = DirectCast(Owner, FrmSLBase).GetQBRecordItem
                    If SelectedList.Count > 0 Then
                        ' attachRecord is passed through unchanged; the record's transaction ID
                        ' and mode tell SendOutlookEmail which record to attach when it is True.
                        Dim sendmail As SendOutlookEmail = New SendOutlookEmail(SelectedList, qbRecItem.GetListTxnID(), qbRecItem.GetQBRecordMode(), attachRecord)
                        sendmail.SendEmail()
                    Else
                        ' With no File entries in the selection, no email is created and the user
                        ' is only notified.
                        ShowNoticeWindow("" + ControlChars.CrLf + "Linked files are not verified." + _
                                                                    ControlChars.CrLf + "Please check linked files and try again.")
                    End If
                Catch exp As Exception
                    ' A cast failure, recognised by this exact message text, is reported as the
                    ' mail client being busy; any other exception is shown with the FMW-301 tag.
                    If exp.Message = "Specified cast is not valid." Then
                        ShowNoticeWindow("Outlook Busy: Please try again.", "Email - Outlook Status")
                    Else
                        ShowNoticeWindow("[FMW-301]" + ControlChars.CrLf + "Unexpected error has occurred:" + ControlChars.CrLf + exp.Message, "Email Error")
                    End If
                End Try
            End If
        Catch exp As Exception
            ShowNoticeWindow("[FMW-302]" + ControlChars.CrLf + "Unexpected error has occurred:" + ControlChars.CrLf + exp.Message, "Email Error")
        End Try
    End Sub


    'This methods create an email with the exported record and all linked files.
    Private Sub DoCreateEmailAllLinksWithRecord()
        Try
            ' Always True, so this path always asks for the record to be attached along with the
            ' files.
            Dim attachTransaction As Boolean = True
            Dim lstLinkedFile As ListOfLinkedItems = DirectCast(Owner, FrmSLBase).GetListofLinkedFile
            Dim copyList As ArrayList = New ArrayList
            ' Walks every linked item, not the selection; for example, with 3 files and 1 folder
            ' linked, 3 mapped paths are collected.
            For index = 0 To lstLinkedFile.GetNumberofFiles - 1
                If lstLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.File Then
                    Dim linkedFilePath As String = lstLinkedFile.GetFullPath(index)
                    ' Same mapping as in DoCreateEmailWithSelectedLinks, so both email paths
                    ' attach the mapped locations.
                    Dim replacedFilePath As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(linkedFilePath)
                    copyList.Add(replacedFilePath)
                End If
            Next
            Dim qbRecItem As QBRecordItem = DirectCast(Owner, FrmSLBase).GetQBRecordItem

            ' An empty list, meaning no File entries or no items at all, produces the notice
            ' instead of an email.
            If copyList.Count > 0 Then
                Dim sendmail As New SendOutlookEmail(copyList, qbRecItem.GetListTxnID(), qbRecItem.GetQBRecordMode(), attachTransaction)
                sendmail.SendEmail()
            Else
                ShowNoticeWindow("" + ControlChars.CrLf + "Linked files are not verified." + _
                                                            ControlChars.CrLf + "Please check linked files and try again.")
            End If

        Catch exp As Exception
            ' A single handler here, so a cast failure is not singled out as a busy mail client
            ' the way it is in DoCreateEmailWithSelectedLinks.
            ShowNoticeWindow("[FMW-311]" + ControlChars.CrLf + "Unexpected error has occurred:" + ControlChars.CrLf + exp.Message)
        End Try
    End Sub

    'Copy the selected single file to the specified position.
    'A file path will be stored.
    Private Sub DoCopyTo()
        Try
            If lvw_List.SelectedIndices Is Nothing = False Then
                ' Acts only when exactly one row is selected; zero or several selected rows do
                ' nothing and show no message.
                If lvw_List.SelectedIndices.Count = 1 Then
                    Dim lstLinkedFile As ListOfLinkedItems = DirectCast(Owner, FrmSLBase).GetListofLinkedFile
                    Dim qbRecItem As QBRecordItem = DirectCast(Owner, FrmSLBase).GetQBRecordItem
                    Dim config As GeminiConfig = DirectCast(Owner, FrmSLBase).GetGeminiConfig
                    Dim index As Integer = lvw_List.SelectedIndices.Item(0)
                    ' Folders are ignored; only a File entry can be given a copy target.
                    If lstLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.File Then
                        ' Existence is checked on the mapped path, the same path the later
                        ' transfer reads from.
                        Dim linkedFilePath As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(lstLinkedFile.GetFullPath(index))
                        If FileManager.FileExist(linkedFilePath) = False Then
                            ShowNoticeWindow("" + ControlChars.CrLf + "Unable to copy a file:" + ControlChars.CrLf + "The file does not exist.")
                            Exit Sub
                        End If

                        ' The extension of the stored file name is kept so it can be appended
                        ' after a dot whenever an automatic name replaces the base name.
                        Dim fileName As String = lstLinkedFile.GetFileName(index)
                        Dim origExtension As String = FileManager.GetFileExtension(fileName)

                        Dim curDirectory As String = config.GetCopyMoveToPath
                        ' The dialog is shared with DoMoveTo, which sets OverwritePrompt
                        ' differently, so Reset clears any settings left by the previous use
                        ' before they are set again.
                        SaveFileDialog_SL.Reset()
                        ' Copying may replace an existing file, so the dialog asks for
                        ' confirmation; the later File.Copy is called with overwrite set to True
                        ' to match.
                        SaveFileDialog_SL.OverwritePrompt = True
                        SaveFileDialog_SL.CheckPathExists = True
                        SaveFileDialog_SL.Filter = "All files (*.*)|*.*"
                        ' Default suggestion, which every branch below may replace.
                        SaveFileDialog_SL.FileName = fileName

                        ' Precedence for the suggested folder and name is the turbo folder
                        ' settings first, then the after-link settings, otherwise the
                        ' files-to-be-linked-from location with the original name.
                        If config.EnableTurboFolder Then
                            If config.EnableTurboFolderMapping = True Then
                                SaveFileDialog_SL.InitialDirectory = config.RootOfTurboFolderMapping
                            Else
                                SaveFileDialog_SL.InitialDirectory = config.RootOfTurboFolder
                            End If
                            ' In turbo folder mode the name always comes from GetTFAutoFileName
                            ' for this record and index, plus the original extension.
                            SaveFileDialog_SL.FileName = AutoFileNameHelper.GetTFAutoFileName(qbRecItem, index) + "." + origExtension
                        ElseIf config.EnableAfterLinkOption = True Then

                            ' A missing after-link folder falls back to
                            ' Callback.strCompanyFilePath, so the dialog never opens in a folder
                            ' the code found not to exist.
                            If FileManager.DirectoryExist(config.AfterLinkLocation) = True Then
                                SaveFileDialog_SL.InitialDirectory = config.AfterLinkLocation
                            Else
                                SaveFileDialog_SL.InitialDirectory = Callback.strCompanyFilePath
                            End If
                            ' Only AutoName and CustomizedName change the suggestion; any other
                            ' AfterLinkAutoChange value keeps the name set earlier.
                            If config.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
                                SaveFileDialog_SL.FileName = AutoFileNameHelper.GetTFAutoFileName(qbRecItem, index) + "." + origExtension
                            ElseIf config.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
                                SaveFileDialog_SL.FileName = AfterLinkActionHelper.GetMyOwnFileName(qbRecItem, index, config.AfterLinkMyOwnName1, config.AfterLinkMyOwnName2, config.AfterLinkMyOwnName3) + "." + origExtension
                            End If
                        Else
                            ' Same fallback rule as the after-link branch, applied to the
                            ' files-to-be-linked-from location.
                            If FileManager.DirectoryExist(config.FilesToBeLinkedFromLocation) Then
                                SaveFileDialog_SL.InitialDirectory = config.FilesToBeLinkedFromLocation
                            Else
                                SaveFileDialog_SL.InitialDirectory = Callback.strCompanyFilePath
                            End If
                            SaveFileDialog_SL.FileName = fileName
                        End If

                        ' Cancelling the dialog leaves the list untouched.
                        If SaveFileDialog_SL.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Dim tempFullPath As String = SaveFileDialog_SL.FileName
                            ' Nothing is copied here; the option and target are stored on the
                            ' item, and the copy happens when DoPerformCopyToMoveToAction runs.
                            lstLinkedFile.SetAfterSaveOption(index, ListOfLinkedItems.AfterSaveOption.CopyTo, tempFullPath)
                            ' Marks the list as changed so the pending copy is treated as an
                            ' unsaved change.
                            lstLinkedFile.SetEverChanged(True)
                            UpdateFrmMainWindowDisplay()
                        End If
                    End If
                End If
            End If
        Catch exp As Exception
            ' Catches failures anywhere in the step, including reading the configuration and
            ' showing the dialog.
            ShowNoticeWindow("An error occurred in copying a file. [FMW-231]" + ControlChars.CrLf + exp.Message)
        End Try
    End Sub

    'Move the selected single item to the specified position.
    'A file path will be stored.
    Private Sub DoMoveTo()
        Try
            If lvw_List.SelectedIndices Is Nothing = False Then
                ' Same single-selection rule as DoCopyTo; other selections are ignored silently.
                If lvw_List.SelectedIndices.Count = 1 Then
                    Dim lstLinkedFile As ListOfLinkedItems = DirectCast(Owner, FrmSLBase).GetListofLinkedFile
                    Dim qbRecItem As QBRecordItem = DirectCast(Owner, FrmSLBase).GetQBRecordItem
                    Dim config As GeminiConfig = DirectCast(Owner, FrmSLBase).GetGeminiConfig
                    Dim index As Integer = lvw_List.SelectedIndices.Item(0)
                    If lstLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.File Then
                        Dim linkedFilePath As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(lstLinkedFile.GetFullPath(index))

                        ' Checked on the mapped path, which is the file
                        ' DoPerformCopyToMoveToAction will move.
                        If FileManager.FileExist(linkedFilePath) = False Then
                            ShowNoticeWindow("" + ControlChars.CrLf + "Unable to move a file:" + ControlChars.CrLf + "The file does not exist.")
                            Exit Sub
                        End If
                        Dim fileName As String = lstLinkedFile.GetFileName(index)
                        Dim origExtension As String = FileManager.GetFileExtension(fileName)


                        Dim curDirectory As String = config.GetCopyMoveToPath
                        SaveFileDialog_SL.Reset()
                        ' No overwrite prompt, because an existing target is refused outright
                        ' after the dialog closes.
                        SaveFileDialog_SL.OverwritePrompt = False
                        SaveFileDialog_SL.CheckPathExists = True
                        SaveFileDialog_SL.Filter = "All files (*.*)|*.*"
                        SaveFileDialog_SL.FileName = fileName

                        ' Folder and name suggestions follow the same precedence as in DoCopyTo.
                        If config.EnableTurboFolder Then
                            If config.EnableTurboFolderMapping = True Then
                                SaveFileDialog_SL.InitialDirectory = config.RootOfTurboFolderMapping
                            Else
                                SaveFileDialog_SL.InitialDirectory = config.RootOfTurboFolder
                            End If
                            SaveFileDialog_SL.FileName = AutoFileNameHelper.GetTFAutoFileName(qbRecItem, index) + "." + origExtension
                        ElseIf config.EnableAfterLinkOption = True Then

                            If FileManager.DirectoryExist(config.AfterLinkLocation) = True Then
                                SaveFileDialog_SL.InitialDirectory = config.AfterLinkLocation
                            Else
                                SaveFileDialog_SL.InitialDirectory = Callback.strCompanyFilePath
                            End If
                            ' Any AfterLinkAutoChange value other than these two keeps the name
                            ' already suggested.
                            If config.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
                                SaveFileDialog_SL.FileName = AutoFileNameHelper.GetTFAutoFileName(qbRecItem, index) + "." + origExtension
                            ElseIf config.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
                                SaveFileDialog_SL.FileName = AfterLinkActionHelper.GetMyOwnFileName(qbRecItem, index, config.AfterLinkMyOwnName1, config.AfterLinkMyOwnName2, config.AfterLinkMyOwnName3) + "." + origExtension
                            End If
                        Else
                            If FileManager.DirectoryExist(config.FilesToBeLinkedFromLocation) Then
                                SaveFileDialog_SL.InitialDirectory = config.FilesToBeLinkedFromLocation
                            Else
                                SaveFileDialog_SL.InitialDirectory = Callback.strCompanyFilePath
                            End If
                            SaveFileDialog_SL.FileName = fileName
                        End If

                        ' Cancelling leaves the item's after-save option unchanged.
                        If SaveFileDialog_SL.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Dim tempFullPath As String = SaveFileDialog_SL.FileName
                            ' A move is never recorded toward a file that already exists at
                            ' selection time; the user must pick again.
                            If FileManager.FileExist(tempFullPath) = True Then
                                MsgBox("There is already a file with the same name. Please specify other name.", MsgBoxStyle.Information, "SourceLink")
                                Exit Sub
                            End If
                            ' Only the plan is stored; the move itself is done later by
                            ' DoPerformCopyToMoveToAction.
                            lstLinkedFile.SetAfterSaveOption(index, ListOfLinkedItems.AfterSaveOption.MoveTo, tempFullPath)
                            lstLinkedFile.SetEverChanged(True)
                            UpdateFrmMainWindowDisplay()
                        End If
                    End If
                End If
            End If
        Catch exp As Exception
            ' Any exception during the step is reported under the FMW-241 tag.
            ShowNoticeWindow("An error occurred in moveing item(s). [FMW-241]" + ControlChars.CrLf + exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills and shows a modal FrmItemProperties for the single selected item, with separate
    ''' branches for a File entry and a Folder entry.
    ''' </summary>
    Private Sub DoShowProperties()
        If lvw_List.SelectedIndices Is Nothing = False Then
            If lvw_List.SelectedIndices.Count = 1 Then
                ' The Try sits inside the selection checks, so zero or several selected rows
                ' return without any message.
                Try

                    Dim lstLinkedFile As ListOfLinkedItems = DirectCast(Owner, FrmSLBase).GetListofLinkedFile
                    Dim index As Integer = lvw_List.SelectedIndices.Item(0)
                    If lstLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.File Then
                        Dim fullPath As String = lstLinkedFile.GetFullPath(index)
                        Dim replacedPath As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(fullPath)
                        Dim infoFilename As String = lstLinkedFile.GetFileName(index)
                        Dim frmProperties As New FrmItemProperties()
                        ' Owned by this form and kept on top so it stays above the main window
                        ' while shown.
                        Me.AddOwnedForm(frmProperties)
                        frmProperties.TopMost = True
                        frmProperties.gbx_Properties.Text = "File Properties"
                        ' The icon and the times come from the mapped path, so they appear only
                        ' when that mapped file exists.
                        If FileManager.FileExist(replacedPath) Then
                            ' Win32 SHGetFileInfo flags: SHGFI_ICON asks for an icon handle and
                            ' SHGFI_SMALLICON makes it the small one; combined they give &H101.
                            Const SHGFI_SMALLICON As Integer = &H1
                            Const SHGFI_ICON As Integer = &H100
                            Dim shFile As SHFILEINFO
                            shFile = New SHFILEINFO()
                            ' The string fields are pre-filled with nulls to 260 and 80 characters
                            ' for the display name and type name buffers.
                            shFile.szDisplayName = New [String](Chr(0), 260)
                            shFile.szTypeName = New [String](Chr(0), 80)
                            Dim iTotal As IntPtr
                            ' The return value is not used; the icon handle comes back in
                            ' shFile.hIcon.
                            iTotal = SHGetFileInfo(replacedPath, 0, shFile, Marshal.SizeOf(shFile), SHGFI_ICON Or SHGFI_SMALLICON)
                            Dim imgIcon As System.Drawing.Icon
                            ' Icon.FromHandle does not take ownership of the native handle, so
                            ' after ToBitmap copies the image, the Icon is disposed and
                            ' DestroyIcon releases the handle separately.
                            imgIcon = System.Drawing.Icon.FromHandle(shFile.hIcon)
                            frmProperties.pbx_Icon.Enabled = True
                            frmProperties.pbx_Icon.Visible = True
                            frmProperties.pbx_Question.Enabled = False
                            frmProperties.pbx_Question.Visible = False
                            frmProperties.pbx_Icon.Image = imgIcon.ToBitmap()
                            imgIcon.Dispose()
                            DestroyIcon(shFile.hIcon)
                            Dim infoFile As New System.IO.FileInfo(replacedPath)
                            ' The label gets the text as adjusted by GetAdjustedShortString for
                            ' that label, while the tooltip always carries the full value.
                            frmProperties.lbl_Created.Text = GetAdjustedShortString(infoFile.CreationTime.ToString, frmProperties.lbl_Created)
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Created, infoFile.CreationTime.ToString)
                            frmProperties.lbl_Modified.Text = GetAdjustedShortString(infoFile.LastWriteTime.ToString, frmProperties.lbl_Modified)
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Modified, infoFile.LastWriteTime.ToString)
                        Else
                            ' A missing mapped file swaps the icon for the question picture and
                            ' shows N/A for both times.
                            frmProperties.pbx_Icon.Enabled = False
                            frmProperties.pbx_Icon.Visible = False
                            frmProperties.pbx_Question.Enabled = True
                            frmProperties.pbx_Question.Visible = True
                            frmProperties.lbl_Created.Text = "N/A"
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Created, "")
                            frmProperties.lbl_Modified.Text = "N/A"
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Modified, "")
                        End If
                        frmProperties.lbl_FileName_Label.Text = "File Name:"
                        frmProperties.lbl_FileName.Text = GetAdjustedShortString(infoFilename, frmProperties.lbl_FileName)
                        frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_FileName, infoFilename)
                        Dim filetype As String = FileManager.GetFileType(infoFilename)
                        frmProperties.lbl_ItemType_Label.Text = "File Type:"
                        frmProperties.lbl_ItemType.Text = GetAdjustedShortString(filetype, frmProperties.lbl_ItemType)
                        frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_ItemType, filetype)
                        ' The Path label shows the stored path as recorded, before mapping.
                        frmProperties.lbl_Path.Text = GetAdjustedShortString(fullPath, frmProperties.lbl_Path)
                        frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Path, fullPath)
                        ' With no mapping conditions, the after-mapping line reads N/A and only
                        ' the stored path is validated; otherwise both are validated separately,
                        ' so a stored path that is missing but maps to an existing file shows
                        ' "(Invalid file path)" then "(Validated)".
                        If (DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetNumberOfItmes() = 0) Then
                            frmProperties.lbl_AfterPathMapping.Text = "N/A"
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_AfterPathMapping, "")
                            If FileManager.FileExist(fullPath) Then
                                frmProperties.lbl_PathValidation.Text = "(Validated)"
                            Else
                                frmProperties.lbl_PathValidation.Text = "(Invalid file path)"
                            End If
                            frmProperties.lbl_AfterPathMappingValidation.ResetText()
                        Else
                            frmProperties.lbl_AfterPathMapping.Text = GetAdjustedShortString(replacedPath, frmProperties.lbl_AfterPathMapping)
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_AfterPathMapping, replacedPath)
                            If FileManager.FileExist(fullPath) Then
                                frmProperties.lbl_PathValidation.Text = "(Validated)"
                            Else
                                frmProperties.lbl_PathValidation.Text = "(Invalid file path)"
                            End If

                            If FileManager.FileExist(replacedPath) Then
                                frmProperties.lbl_AfterPathMappingValidation.Text = "(Validated)"
                            Else
                                frmProperties.lbl_AfterPathMappingValidation.Text = "(Invalid file path)"
                            End If
                        End If
                        ' Shown modally and disposed once the user closes it.
                        frmProperties.ShowDialog(Me)
                        frmProperties.Dispose()
                    ElseIf lstLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.Folder Then
                        Dim fullPath As String = lstLinkedFile.GetFullPath(index)
                        Dim replacedPath As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(fullPath)
                        Dim infoFilename As String = lstLinkedFile.GetFolderName(index)
                        Dim frmProperties As New FrmItemProperties()
                        Me.AddOwnedForm(frmProperties)
                        frmProperties.TopMost = True
                        frmProperties.gbx_Properties.Text = "Folder Properties"
                        ' Both pictures stay hidden for folders whether or not the folder exists;
                        ' only the time labels differ.
                        If FileManager.DirectoryExist(replacedPath) Then
                            frmProperties.pbx_Icon.Enabled = False
                            frmProperties.pbx_Icon.Visible = False
                            frmProperties.pbx_Question.Enabled = False
                            frmProperties.pbx_Question.Visible = False
                            Dim infoFile As New System.IO.FileInfo(replacedPath)
                            frmProperties.lbl_Created.Text = GetAdjustedShortString(infoFile.CreationTime.ToString, frmProperties.lbl_Created)
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Created, infoFile.CreationTime.ToString)
                            frmProperties.lbl_Modified.Text = GetAdjustedShortString(infoFile.LastWriteTime.ToString, frmProperties.lbl_Modified)
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Modified, infoFile.LastWriteTime.ToString)
                        Else
                            frmProperties.pbx_Icon.Enabled = False
                            frmProperties.pbx_Icon.Visible = False
                            frmProperties.pbx_Question.Enabled = False
                            frmProperties.pbx_Question.Visible = False
                            frmProperties.lbl_Created.Text = "N/A"
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Created, "")
                            frmProperties.lbl_Modified.Text = "N/A"
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Modified, "")
                        End If
                        frmProperties.lbl_FileName_Label.Text = "Name:"
                        frmProperties.lbl_FileName.Text = GetAdjustedShortString(infoFilename, frmProperties.lbl_FileName)
                        frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_FileName, infoFilename)
                        ' The type label and its caption are cleared because a folder has no file
                        ' type.
                        frmProperties.lbl_ItemType_Label.ResetText()
                        frmProperties.lbl_ItemType.ResetText()
                        frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_ItemType, "")
                        frmProperties.lbl_Path.Text = GetAdjustedShortString(fullPath, frmProperties.lbl_Path)
                        frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_Path, fullPath)
                        ' Same two-way mapping logic as the file branch, checked with
                        ' DirectoryExist.
                        If (DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetNumberOfItmes() = 0) Then
                            frmProperties.lbl_AfterPathMapping.Text = "N/A"
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_AfterPathMapping, "")
                            If FileManager.DirectoryExist(fullPath) Then
                                frmProperties.lbl_PathValidation.Text = "(Validated)"
                            Else
                                frmProperties.lbl_PathValidation.Text = "(Invalid folder path)"
                            End If
                            frmProperties.lbl_AfterPathMappingValidation.ResetText()
                        Else
                            frmProperties.lbl_AfterPathMapping.Text = GetAdjustedShortString(replacedPath, frmProperties.lbl_AfterPathMapping)
                            frmProperties.ToolTip_Info.SetToolTip(frmProperties.lbl_AfterPathMapping, replacedPath)
                            If FileManager.DirectoryExist(fullPath) Then
                                frmProperties.lbl_PathValidation.Text = "(Validated)"
                            Else
                                frmProperties.lbl_PathValidation.Text = "(Invalid folder path)"
                            End If
                            If FileManager.DirectoryExist(replacedPath) Then
                                frmProperties.lbl_AfterPathMappingValidation.Text = "(Validated)"
                            Else
                                frmProperties.lbl_AfterPathMappingValidation.Text = "(Invalid folder path)"
                            End If
                        End If
                        ' Modal, then disposed after closing, as in the file branch.
                        frmProperties.ShowDialog(Me)
                        frmProperties.Dispose()
                    End If
                Catch exp As System.Exception
                    ShowNoticeWindow("An error occurred. [FMW-251]" + ControlChars.CrLf + exp.Message)
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the after-link folder is missing or an unexpected exception escapes;
    ''' individual transfer failures are gathered into one message box and the result is still True.
    ''' </summary>
    Friend Function DoPerformCopyToMoveToAction() As Boolean
        Dim qbRecItem As QBRecordItem = DirectCast(Owner, FrmSLBase).GetQBRecordItem
        Dim lstLinkedFile As ListOfLinkedItems = DirectCast(Owner, FrmSLBase).GetListofLinkedFile
        Dim config As GeminiConfig = DirectCast(Owner, FrmSLBase).GetGeminiConfig()

        ' A trailing backslash is added before the existence check, so "D:\Files" is tested as
        ' "D:\Files\".
        Dim tempToFolder As String = config.AfterLinkLocation
        If tempToFolder.EndsWith("\") = False Then
            tempToFolder = tempToFolder + "\"
        End If
        ' When the folder is missing, no item is transferred at all and the caller gets False.
        If System.IO.Directory.Exists(tempToFolder) = False Then
            ShowLargeNoticeWindow("'Move/Copy To' location folder does not exist." + ControlChars.CrLf + ControlChars.CrLf + _
                "Please verify the Automation at Save Location before using AfterSave feature in the SourceLink." + _
                ControlChars.CrLf + ControlChars.CrLf + _
                "Any changes that made in this record would be reverted. Please try it again later.")
            Return False
        End If

        Try
            ' err and errMsg collect every failed transfer so the loop can continue past them.
            Dim err As Boolean = False
            Dim errMsg As String = ""
            ' Walks every linked item, not only the selection, and acts on each File entry that
            ' has a stored after-save option.
            For index = 0 To lstLinkedFile.GetNumberofFiles - 1
                Dim tempItemType As ListOfLinkedItems.LinkType = lstLinkedFile.GetItemType(index)
                If tempItemType = ListOfLinkedItems.LinkType.File Then
                    Dim curLink As String = DirectCast(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(lstLinkedFile.GetFullPath(index))
                    ' The target is the path stored earlier by DoCopyTo or DoMoveTo through
                    ' SetAfterSaveOption.
                    Dim targetPath As String = lstLinkedFile.GetAfterSavePathByIndex(index)

                    ' The stored path is used after path mapping is applied. Missing sources are
                    ' skipped silently. The comparison ignores case, so "C:\A.pdf" and "c:\a.pdf"
                    ' count as the same file and nothing is transferred.
                    If System.IO.File.Exists(curLink) AndAlso curLink.ToLower.Equals(targetPath.ToLower) = False Then
                        ' CopyTo overwrites an existing target, matching the overwrite prompt
                        ' given in DoCopyTo.
                        If lstLinkedFile.GetAfterSaveOptionByIndex(index) = ListOfLinkedItems.AfterSaveOption.CopyTo Then
                            Try
                                System.IO.File.Copy(curLink, targetPath, True)
                                ' The link is pointed at the target only after the copy succeeds;
                                ' a failed copy leaves the item linked to its old path.
                                lstLinkedFile.ModifyItemLink(targetPath, index)
                            Catch expFileCopyError As System.Exception
                                err = True
                                ' Each failure adds a block such as "Error transferring a file:
                                ' a.pdf", then the exception message, then a blank line.
                                errMsg += "Error transferring a file: " + FileManager.GetFileName(curLink) + ControlChars.CrLf
                                errMsg += "Message: " + expFileCopyError.Message + ControlChars.CrLf
                                errMsg += ControlChars.CrLf
                            End Try
                        ElseIf lstLinkedFile.GetAfterSaveOptionByIndex(index) = ListOfLinkedItems.AfterSaveOption.MoveTo Then
                            Try
                                ' File.Move throws if the target already exists, for example one
                                ' created after DoMoveTo ran; that failure is collected like the
                                ' others and the link is left on the source.
                                System.IO.File.Move(curLink, targetPath)
                                lstLinkedFile.ModifyItemLink(targetPath, index)
                            Catch expFileMoveError As System.Exception
                                err = True
                                errMsg += "Error transferring a file: " + FileManager.GetFileName(curLink) + ControlChars.CrLf
                                errMsg += "Message: " + expFileMoveError.Message + ControlChars.CrLf
                                errMsg += ControlChars.CrLf
                            End Try
                        End If
                    End If
                End If
            Next
            ' One message box lists all failures after the loop has finished, so a failed item
            ' does not stop the remaining transfers.
            If err Then
                MsgBox("An error occurred at file transferring:" + ControlChars.CrLf + errMsg, MsgBoxStyle.Critical, "AutoTransfer - SourceLink")
            End If
            Return True
        Catch exp As Exception
            ' An exception escaping the loop stops any remaining transfers; those already done
            ' keep their updated links.
            ShowNoticeWindow("An error occurred. [FMW-271]" + ControlChars.CrLf + exp.Message)
            Return False
        End Try

    End Function
End Class
