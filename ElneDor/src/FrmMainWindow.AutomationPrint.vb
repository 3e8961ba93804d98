' Handles what happens to linked files after a link is saved, prints the record summary, shows
' notice dialogs and sets each file's after-save option from the list's context menu. Every method
' reads the QuickBooks record, the linked item list and the config from Me.Owner, so the owner
' must be a FrmSLBase. DoPerformAfterLinkAction copies or moves each linked file to one configured
' folder and repoints its link. DoPerformTurboFolder first moves removed files into the
' TurboFolder recycle bin, then files each linked item under the record's folder, then asks the
' helper to remove the folder if it is empty. The per-file options set by the context menu
' handlers are read only by DoPerformTurboFolder when file selection is UserSelection.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Printing
Imports QBFC5Lib
Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form

#Region "File Windows"
    ' Retrieve the handle to a file's icon.
    Friend Structure SHFILEINFO
        Dim hIcon As IntPtr ' : the handle to the icon that represents the file
        Dim iIcon As Integer ' : the index of the icon image within the system image list
        Dim dwAttributes As Integer
        ''' <summary>
        ''' ByValTStr with SizeConst marshals the string as an inline buffer of 260 characters, so
        ''' the structure keeps a fixed size and layout when passed to native code.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        ''' <summary>
        ''' Same inline marshalling as szDisplayName, with a fixed buffer of 80 characters.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
#End Region
#Region "Automation"
    ''' <summary>
    ''' Returns False only when the destination folder is missing or an error escapes the per-file
    ''' handling. Per-file copy or move failures are gathered and shown in one message box, and the
    ''' method still returns True. A naming helper that throws is outside the per-file Try, so it
    ''' ends the loop at that file and returns False, with earlier files already transferred and
    ''' relinked.
    ''' </summary>
    Friend Function DoPerformAfterLinkAction() As Boolean
        Dim objQBRecordItem As QBRecordItem = CType(Me.Owner, FrmSLBase).GetQBRecordItem()
        Dim objLFiles As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile()
        Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig()

        ' The destination comes from AfterLinkLocation. Below, it is joined to file names by plain
        ' concatenation.
        Dim pstrDestinationPath As String = objConfig.AfterLinkLocation

        Dim strFullPath As String
        Dim strCurrentPath As String
        Dim strCurrentFileName As String
        Dim strFileName As String
        Dim strFileNameExtension As String

        'Make sure the "\" at the end 
        If Not (pstrDestinationPath.EndsWith("\")) Then
            ' Without the trailing backslash, "D:\Done" & "a.pdf" would give "D:\Donea.pdf". With
            ' it, the result is "D:\Done\a.pdf".
            pstrDestinationPath &= "\"
        End If

        ' Make sure the SaveLocation is valid.
        If Not Directory.Exists(pstrDestinationPath) Then
            ' Shown before any file is touched, so the False return leaves every file and link as
            ' it was.
            ShowLargeNoticeWindow("'Move/Copy To' location folder does not exist." & ControlChars.NewLine & ControlChars.NewLine & _
                        "Please verify the Automation at Save Location before using AfterSave feature in the SourceLink." & ControlChars.NewLine & ControlChars.NewLine & _
                        "Any changes that made in this record would be reverted. Please try it again later.")
            Return False
        End If

        Try
            Dim FileError As Boolean = False
            Dim strFileErrorMessage As String = ""

            Dim i As Integer
            ' The loop index i is passed both to the naming helpers and to ModifyItemLink. The
            ' list's order must therefore stay the same while the loop runs.
            For i = 0 To objLFiles.GetNumberofFiles() - 1
                If objLFiles.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                    strFullPath = objLFiles.GetFullPath(i)
                    strCurrentPath = objLFiles.GetFullPathWithoutFileName(i)
                    strCurrentFileName = FileManager.GetFileName(strFullPath)

                    'Make sure the file exists AND the copy-to location won't be the same place with the current location
                    If File.Exists(strFullPath) AndAlso (Not strFullPath.ToLower.Equals((pstrDestinationPath & strCurrentFileName).ToLower)) Then

                        'initalize data
                        strFileName = strCurrentFileName
                        ' The original extension is kept so a renamed file keeps its type:
                        ' "scan.pdf" becomes "<generated name>.pdf".
                        strFileNameExtension = FileManager.GetFileExtension(strCurrentFileName)

                        ' New code here for the QBWorkFlow, instead of using the QBWork, just use the QBRecord content to get Both FileName and Change location
                        If objConfig.AfterLinkAutoChange <> GeminiConfig.AutoNameChangeType.KeepTheSame Then
                            If objConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
                                ' CustomizedName builds the base name from the record, the item
                                ' index and the three configured name parts.
                                strFileName = AfterLinkActionHelper.GetMyOwnFileName(objQBRecordItem, _
                                                                                     i, _
                                                                                     objConfig.AfterLinkMyOwnName1, _
                                                                                     objConfig.AfterLinkMyOwnName2, _
                                                                                     objConfig.AfterLinkMyOwnName3) + "." + strFileNameExtension
                            ElseIf objConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
                                ' AutoName takes the base name from the record and the item index.
                                ' Under KeepTheSame, the current file name is used unchanged.
                                strFileName = AutoFileNameHelper.GetTFAutoFileName(objQBRecordItem, i) + "." + strFileNameExtension
                            End If
                        End If
                        'End of the new code. 08/02/2007

                        strFileName = FileManager.ReceiveTheAlternateFileName(pstrDestinationPath, strFileName)

                        ' If AfterLinkMethod is neither CopyTo nor MoveTo, the file is left in
                        ' place and its link is not changed.
                        If objConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.CopyTo Then
                            Try
                                ' The True argument lets Copy overwrite a file that already exists
                                ' at the target path.
                                File.Copy(strFullPath, pstrDestinationPath & strFileName, True)
                                ' The link is repointed only after the copy succeeds. Throwing
                                ' here sends a failed link update into the same error report as a
                                ' failed copy.
                                If Not CType(Me.Owner, FrmSLBase).GetListofLinkedFile().ModifyItemLink(pstrDestinationPath & strFileName, i) Then
                                    Throw New Exception("Unable to update the link.")
                                End If
                                Continue For
                            Catch ex As Exception
                                FileError = True
                                ' The copy error names the new file name, while the move error
                                ' further down names the original file name.
                                strFileErrorMessage &= "Error transferring a file: " + strFileName + ControlChars.NewLine
                                strFileErrorMessage &= "Message: " + ex.Message + ControlChars.NewLine
                                strFileErrorMessage &= ControlChars.NewLine
                                Continue For
                            End Try
                        ElseIf objConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo Then
                            Try
                                ' File.Move with two arguments fails if the target already exists.
                                ' After a successful move the old path is gone, so the link must
                                ' be rewritten or it will point at nothing.
                                File.Move(strFullPath, pstrDestinationPath & strFileName)
                                If Not CType(Me.Owner, FrmSLBase).GetListofLinkedFile().ModifyItemLink(pstrDestinationPath & strFileName, i) Then
                                    Throw New Exception("Unable to update the link.")
                                End If
                                Continue For
                            Catch ex As Exception
                                FileError = True
                                strFileErrorMessage &= "Error transferring a file: " + strCurrentFileName + ControlChars.NewLine
                                strFileErrorMessage &= "Message: " + ex.Message + ControlChars.NewLine
                                strFileErrorMessage &= ControlChars.NewLine
                                Continue For
                            End Try
                        End If

                    End If
                End If ' <-- if item type = file
            Next i

            ' Individual failures do not change the return value. They are reported here once,
            ' after every file has been tried.
            If (FileError) Then
                MsgBox("An error occurred at file transferring:" & ControlChars.NewLine + strFileErrorMessage, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "AutoTransfer - SourceLink")
            End If

            Return True

        Catch ex As Exception
            ' Reached for errors outside the per-file Try, for example from the list accessors or
            ' the naming helpers.
            ShowNoticeWindow("An error occurred. [FMW-271]" & ControlChars.NewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs in three phases: removed files go to the recycle bin, linked files go to the record's
    ''' TurboFolder location, then the empty-folder cleanup runs. Returns False if the record folder
    ''' is missing, if the filing phase hits an error outside its per-file handling, or if the
    ''' cleanup throws. Returns True early, skipping the cleanup, when per-file errors were
    ''' reported.
    ''' </summary>
    Friend Function DoPerformTurboFolder() As Boolean

        Dim objQBRecordItem As QBRecordItem = CType(Me.Owner, FrmSLBase).GetQBRecordItem()
        Dim objLFiles As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile()
        Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig()

        Dim pstrDestinationPath As String = objConfig.RootOfTurboFolder

        'Make sure the "\" at the end 
        If Not (pstrDestinationPath.EndsWith("\")) Then
            pstrDestinationPath &= "\"
        End If

        'When using the TurboFolder Feature, do we need to remove all itesm on the QuickBooks Transaction ecord
        'Only when we are sure all files are copied.
        Dim objTurboFolder As New TurboFolderHelper
        ' strCompanyFileName is form-level state that must be set before this runs, because the
        ' helper resolves folders with it.
        objTurboFolder.CompanyFileName = strCompanyFileName
        ' With mapping enabled, the helper works from the mapped root instead of
        ' RootOfTurboFolder.
        If (objConfig.EnableTurboFolderMapping) Then
            objTurboFolder.RootOfTurboFolder = objConfig.RootOfTurboFolderMapping
        Else
            objTurboFolder.RootOfTurboFolder = objConfig.RootOfTurboFolder
        End If

        Dim strTFLocation As String
        ' An empty result or a folder that does not exist counts as a damaged structure. File
        ' targets are later built as strTFLocation & name with no separator added, so this value
        ' serves as a directory prefix.
        strTFLocation = objTurboFolder.GetQBRecordLocation(objQBRecordItem, True)

        If (strTFLocation.Length = 0) Then
            'Special case -- Damaged Folder Structure in TurboFolder.
            'There is a ReCheck Button, so Start Position should be at Center of Screen.
            Dim objFrm As New FrmDamagedTFStructure
            objFrm.StartPosition = FormStartPosition.CenterScreen
            objFrm.TopMost = True
            objFrm.ShowDialog(Me)
            ' Returns before any removed or linked file is touched.
            Return False
        ElseIf Not Directory.Exists(strTFLocation) Then
            'Special case -- Damaged Folder Structure in TurboFolder.
            'There is a ReCheck Button, so Start Position should be at Center of Screen.
            Dim objFrm As New FrmDamagedTFStructure
            objFrm.StartPosition = FormStartPosition.CenterScreen
            objFrm.TopMost = True
            objFrm.ShowDialog(Me)
            Return False
        End If


        Dim strPath As String
        Try
            ' Only removed files whose path starts with this location, compared case-sensitively,
            ' are moved to the recycle bin. Files elsewhere are left alone.
            strPath = objTurboFolder.GetQBRecordLocation(objQBRecordItem, False)
            Dim i As Integer
            ' A failure in this phase is shown at once and does not stop the method. The filing
            ' phase below still runs.
            For i = 0 To objLFiles.GetNumberOfRemovedItems() - 1
                If objLFiles.GetRemovedFileFullPath(i).StartsWith(strPath) Then
                    If File.Exists(objLFiles.GetRemovedFileFullPath(i)) Then
                        ' The file name is the text after the last backslash (or slash), for example
                        ' "C:\TF\Inv\a.pdf" gives "a.pdf".
                        Dim strFileName() As String = objLFiles.GetRemovedFileFullPath(i).Split("\"c, "/"c)
                        ' The last element of the split is the file name, for example "a.pdf".
                        Dim strActualFileName As String = strFileName(strFileName.Length - 1)
                        ' A unique name is taken in the recycle bin, so an earlier removed file
                        ' with the same name is not hit. The bin path is concatenated directly
                        ' with that name.
                        Dim strActualNewFileName As String = FileManager.ReceiveTheAlternateFileName(CType(objTurboFolder.GetRecycleBinPath(), String), strActualFileName)
                        Try
                            File.Move(objLFiles.GetRemovedFileFullPath(i), CType(objTurboFolder.GetRecycleBinPath() + strActualNewFileName, String))
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            ' Even after this error, filing of the linked files continues below.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
        End Try


        Try
            Dim FileError As Boolean = False
            Dim strFileErrorMessage As String = ""

            Dim i As Integer
            Dim strExtension() As String
            Dim strFileName As String
            Dim strExtensionName As String
            Dim strFullPath As String
            Dim strNewFileName As String
            Dim strNewFilePath As String
            ' Only File items are processed. Folder items keep their links untouched.
            For i = 0 To objLFiles.GetNumberofFiles - 1
                If objLFiles.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                    strFullPath = objLFiles.GetFullPath(i)
                    strFileName = objLFiles.GetFileName(i)
                    strExtension = strFileName.Split("."c)
                    ' The extension is the text after the last dot: "a.b.pdf" gives "pdf". A name
                    ' with no dot gives the whole name, so "README" would become "<generated
                    ' name>.README".
                    strExtensionName = strExtension(strExtension.Length - 1)
                    ' Reset on each pass so a name from the previous file is never reused.
                    strNewFileName = ""
                    ' AutoName, CustomizedName and KeepTheSame set a name here. Any other rename
                    ' mode leaves the new name empty.
                    If objConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
                        strNewFileName = AutoFileNameHelper.GetTFAutoFileName(objQBRecordItem, i) + "." + strExtensionName
                    ElseIf objConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
                        strNewFileName = AfterLinkActionHelper.GetMyOwnFileName(objQBRecordItem, _
                                                                                i, _
                                                                                objConfig.AfterLinkMyOwnName1, _
                                                                                objConfig.AfterLinkMyOwnName2, _
                                                                                objConfig.AfterLinkMyOwnName3) + "." + strExtensionName
                    ElseIf objConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.KeepTheSame Then
                        strNewFileName = strFileName
                    End If
                    ' A file that is missing, or that already sits at the target path
                    ' (case-insensitive compare), is skipped. The compare uses the name before it
                    ' is made unique.
                    If File.Exists(strFullPath) AndAlso Not strFullPath.ToLower.Equals((strTFLocation & strNewFileName).ToLower) Then
                        Try
                            ' The result is a file name, not a full path. It is appended to
                            ' strTFLocation in each transfer below.
                            strNewFilePath = FileManager.ReceiveTheAlternateFileName(strTFLocation, strNewFileName)
                            ' With AllLinkedFiles, CopyTo copies and any other method moves. With
                            ' UserSelection, each item's own option decides. Any other selection
                            ' type transfers nothing.
                            If objConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles Then
                                If objConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.CopyTo Then
                                    File.Copy(strFullPath, strTFLocation & strNewFilePath, True)
                                    If Not CType(Me.Owner, FrmSLBase).GetListofLinkedFile.ModifyItemLink((strTFLocation & strNewFilePath), i) Then
                                        Throw New Exception("Unable to reference the index.")
                                    End If
                                Else
                                    ' Every method other than CopyTo lands here and moves the
                                    ' file.
                                    File.Move(strFullPath, strTFLocation & strNewFilePath)
                                    If Not CType(Me.Owner, FrmSLBase).GetListofLinkedFile.ModifyItemLink((strTFLocation & strNewFilePath), i) Then
                                        Throw New Exception("Unable to reference the index.")
                                    End If
                                End If
                            ElseIf objConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection Then
                                ' These per-item options come from the context menu handlers at
                                ' the end of this file. Unchange matches neither branch, so the
                                ' file stays where it is.
                                If objLFiles.GetAfterSaveOptionByIndex(i) = ListOfLinkedItems.AfterSaveOption.CopyTo Then
                                    File.Copy(strFullPath, strTFLocation & strNewFilePath, True)
                                    If Not CType(Owner, FrmSLBase).GetListofLinkedFile.ModifyItemLink((strTFLocation & strNewFilePath), i) Then
                                        Throw New Exception("Unable to reference the index.")
                                    End If
                                ElseIf objLFiles.GetAfterSaveOptionByIndex(i) = ListOfLinkedItems.AfterSaveOption.MoveTo Then
                                    File.Move(strFullPath, strTFLocation & strNewFilePath)
                                    If Not CType(Owner, FrmSLBase).GetListofLinkedFile.ModifyItemLink((strTFLocation & strNewFilePath), i) Then
                                        Throw New Exception("Unable to reference the index.")
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' On failure, the link is set back to the file's original path. If
                            ' even that fails, the report gives the index message instead of the
                            ' original exception text.
                            If Not CType(Owner, FrmSLBase).GetListofLinkedFile.ModifyItemLink(strFullPath, i) Then
                                FileError = True
                                strFileErrorMessage &= "Error transferring a file: " + strFileName + ControlChars.NewLine
                                strFileErrorMessage &= "Message: " + "Unable to reference the index." + ControlChars.NewLine
                                strFileErrorMessage &= ControlChars.NewLine
                            Else
                                FileError = True
                                strFileErrorMessage &= "Error transferring a file: " + strFileName + ControlChars.NewLine
                                strFileErrorMessage &= "Message: " + ex.Message + ControlChars.NewLine
                                strFileErrorMessage &= ControlChars.NewLine
                            End If
                        End Try
                    End If
                End If
            Next
            ' Returns True here without running the empty-folder cleanup below.
            If (FileError) Then
                MsgBox("An error occurred: " + ControlChars.NewLine + "The file has been linked successfully, but cannot be moved to the 'Move To' location." + ControlChars.NewLine + ControlChars.NewLine + _
                       "You can simply correct this by fixing the error and re-save." + System.Environment.NewLine + System.Environment.NewLine + strFileErrorMessage, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "TurboFolder - SourceLink")
                Return True
            End If
        Catch ex As Exception
            ' Covers errors outside the per-file Try, such as from the naming helpers. Files
            ' handled before the error stay transferred.
            ShowNoticeWindow("An error occurred. [FMW-271]" & ControlChars.NewLine & ex.Message)
            Return False
        End Try

        Try
            ' The Boolean result is not used. Only an exception from the cleanup changes the
            ' outcome, turning it into False.
            If objTurboFolder.RemoveTheFolderWhenItsEmpty(objQBRecordItem) Then
            End If
        Catch ex As Exception
            MsgBox("An error occurred." & ControlChars.NewLine & ex.Message, MsgBoxStyle.OkOnly, "AutoTransfer - SourceLink")
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' The viewer belongs to the owning form, so this only forwards the request.
    ''' </summary>
    Private Sub DoShowTurboFolderViewer()
        CType(Me.Owner, FrmSLBase).ShowTurboFolderViewer()
    End Sub
#End Region
#Region "Print"
    ''' <summary>
    ''' Builds the summary text, writes it to the form-level strPrintFilePath wrapped at 40
    ''' characters, prints it through a PrintDialog, and deletes the file in the Finally. An empty
    ''' strPrintFilePath makes the StreamWriter throw, and that error is reported by the Catch.
    ''' </summary>
    Private Sub DoPrintSummary()
        Try
            Dim objQBRecord As QBRecordItem = CType(Me.Owner, FrmSLBase).GetQBRecordItem()
            Dim objLFile As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile()

            ' Write all the messages to the file
            Dim streamWriter As StreamWriter = New StreamWriter(strPrintFilePath)

            Dim strPath As String = ""
            strPath &= "** SourceLink **" & ControlChars.NewLine
            strPath &= " " & ControlChars.NewLine
            strPath &= "- QuickBooks Record -" & ControlChars.NewLine
            ' A record in _Empty_ mode gets a placeholder line instead of its details.
            If (objQBRecord.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_) Then
                strPath &= "There is no QuickBooks Record available." & ControlChars.NewLine
            Else
                strPath &= objQBRecord.GetDetailInfo()
            End If

            strPath &= " " & ControlChars.NewLine
            strPath &= " " & ControlChars.NewLine
            strPath &= "- Linked File List -" & ControlChars.NewLine
            strPath &= " " & ControlChars.NewLine
            ' Unlike GetSummarySummary, every item is labelled "Linked File" here, whatever its
            ' type.
            If objLFile.GetNumberofFiles() = 0 Then
                strPath &= "No file has been linked." & ControlChars.NewLine
            Else
                Dim i As Integer
                For i = 0 To objLFile.GetNumberofFiles() - 1
                    ' Numbering is 1-based: index 0 prints as "1. Linked File: ...".
                    strPath &= "" & i + 1 & ". Linked File: " & objLFile.GetFullPath(i) & ControlChars.NewLine
                    strPath &= " " & ControlChars.NewLine
                Next
            End If

            Dim intLineLimit As Integer = 40
            Dim vntTemporary As Object
            Dim strTemportary As String
            ' Splitting on Cr alone leaves each line's Lf at the start of the next piece. For
            ' "abc" & CrLf & "def" & CrLf, the pieces are "abc", Lf & "def" and Lf. Write
            ' therefore reproduces the line breaks as Lf only.
            Dim strLines() As String = strPath.Split(ControlChars.Cr)
            Dim i1 As Integer
            For i1 = 0 To strLines.Length - 1
                strTemportary = strLines(i1)
                ' A long piece is cut into 40-character chunks, each written with WriteLine. The
                ' remainder is written with Write. A 95-character piece becomes 40 + 40 + 15, and
                ' its last 15 characters end the line only when the next piece's leading Lf is
                ' written. The leading Lf counts toward the 40.
                If strTemportary.Length > intLineLimit Then
                    While strTemportary.Length > intLineLimit
                        vntTemporary = strTemportary.Substring(0, intLineLimit)
                        streamWriter.WriteLine(vntTemporary)
                        strTemportary = strTemportary.Substring(intLineLimit)
                    End While
                    streamWriter.Write(strTemportary)
                Else
                    streamWriter.Write(strLines(i1))
                End If
            Next
            ' The writer is closed before the same file is opened for reading, so all text is
            ' flushed and the file handle is released.
            streamWriter.Close()

            ' Print the messages from the PrintFilePath to the printer
            Dim streamToPrint As StreamReader = New StreamReader(strPrintFilePath)
            Try
                ' The print document gets the open reader. The inner Finally closes that reader
                ' whether the user prints or cancels.
                Dim objTextPrintDoc As TextFilePrintDocument = New TextFilePrintDocument(streamToPrint)
                Dim objPrintDialog As PrintDialog = New PrintDialog
                objPrintDialog.Document = objTextPrintDoc
                Dim DlgResult As DialogResult = objPrintDialog.ShowDialog(Me)
                If DlgResult = System.Windows.Forms.DialogResult.OK Then
                    objTextPrintDoc.Print()
                Else
                    ' On cancel, TopMost is set back to the configured always-on-top setting.
                    Me.TopMost = CType(Me.Owner, FrmSLBase).GetGeminiConfig.GetAlwaysTopMost()
                End If
            Finally
                streamToPrint.Close()
            End Try

        Catch ex As Exception
            ShowNoticeWindow("An error occurred printing the file. [FMW-201]" + ControlChars.NewLine + ex.Message)
        Finally
            ' The temporary print file is deleted whether printing succeeded, was cancelled or
            ' failed.
            If strPrintFilePath.Length <> 0 AndAlso File.Exists(strPrintFilePath) Then
                Try
                    File.Delete(strPrintFilePath)
                Catch ex As Exception
                    ShowNoticeWindow("An error occurred printing the file." + ControlChars.NewLine + _
                                     "Please remove temporary print file.")
                End Try
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Prints the summary file first, then every linked File item after path mapping. Folder items
    ''' appear in the summary but are not printed.
    ''' </summary>
    Private Sub DoPrintALL()

        Try

            Dim strTemp As String = GetSummarySummary()
            Dim m_pathList As New ArrayList

            ' The summary path is added even when GetSummarySummary fails and returns Nothing. The
            ' count below is therefore at least 1.
            m_pathList.Add(strTemp)

            Dim objListTemp As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile()
            Dim i As Integer
            Dim strSelectedFullPath As String
            Dim strMappingFullPath As String
            For i = 0 To objListTemp.GetNumberofFiles() - 1
                If objListTemp.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                    strSelectedFullPath = objListTemp.GetFullPath(i)
                    ' Each path goes through the owner's path mapping before printing, so the
                    ' printed file may be at a location different from the stored link.
                    strMappingFullPath = CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition().GetReplacedPath(strSelectedFullPath)
                    m_pathList.Add(strMappingFullPath)
                End If
            Next

            If m_pathList.Count > 0 Then
                Dim objMultiFilePrint As New MultiFilePrint(m_pathList)
                objMultiFilePrint.[do](True, True)

            End If

            ' The summary file is deleted only after MultiFilePrint.do has returned.
            If File.Exists(strTemp) Then
                File.Delete(strTemp)
            End If

        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred. [FMW-291]" + ControlChars.NewLine + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the path of the written summary file. On failure it shows a notice and, as a VB
    ''' function that reaches End Function without a Return, gives back Nothing.
    ''' </summary>
    Private Function GetSummarySummary() As String
        Dim swPrint As StreamWriter = Nothing
        Try

            Dim objQBRecord As QBRecordItem = CType(Me.Owner, FrmSLBase).GetQBRecordItem()
            Dim objLFile As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile()

            Dim strPath As String = ""

            ' There is no need to change the strPath content here according to the current.
            strPath &= "** SourceLink **" & ControlChars.NewLine
            strPath &= " " & ControlChars.NewLine
            strPath &= "- QuickBooks Record -" & ControlChars.NewLine
            If (objQBRecord.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_) Then
                strPath &= "There is no QuickBooks Record available." & ControlChars.NewLine
            Else
                strPath &= objQBRecord.GetDetailInfo()
            End If

            strPath &= " " & ControlChars.NewLine
            strPath &= " " & ControlChars.NewLine
            strPath &= "- Linked File List -" & ControlChars.NewLine
            strPath &= " " & ControlChars.NewLine
            If objLFile.GetNumberofFiles() = 0 Then
                strPath &= "No file has been linked." & ControlChars.NewLine
            Else
                Dim i As Integer
                For i = 0 To objLFile.GetNumberofFiles() - 1
                    If objLFile.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                        strPath &= "" & i + 1 & ". Linked File: " & objLFile.GetFullPath(i) & ControlChars.NewLine
                    ElseIf objLFile.GetItemType(i) = ListOfLinkedItems.LinkType.Folder Then
                        strPath &= "" & i + 1 & ". Linked Folder: " & objLFile.GetFullPath(i) & ControlChars.NewLine
                    End If
                    strPath &= " " & ControlChars.NewLine
                Next
            End If

            ' The file name is fixed, so each call overwrites the previous Temp-Print.txt in the
            ' temp folder.
            Dim strFilePath As String = Path.Combine(Path.GetTempPath(), "Temp-Print.txt")

            swPrint = New StreamWriter(strFilePath)
            swPrint.Write(strPath)
            swPrint.Close()
            Return strFilePath

        Catch ex As Exception
            ' Closes a writer left open by an error so the temp file is not kept locked.
            If swPrint IsNot Nothing Then
                swPrint.Close()
            End If
            ShowNoticeWindow("An error occurred printing the file. [FMW-206]" + ControlChars.NewLine + ex.Message)
        End Try
    End Function

#End Region
#Region "Show Notice Window"
    ''' <summary>
    ''' Shows a modal FrmNotice owned by this form, captioned "Warning", with the text aligned
    ''' top-left.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim objNoticeWindow As New FrmNotice
        objNoticeWindow.Text = "Warning"
        objNoticeWindow.TopMost = True
        objNoticeWindow.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNoticeWindow.StartPosition = FormStartPosition.CenterScreen
        objNoticeWindow.Label.Text = strMessage
        objNoticeWindow.Label.TextAlign = System.Drawing.ContentAlignment.TopLeft
        objNoticeWindow.ShowInTaskbar = False
        objNoticeWindow.MinimizeBox = False
        objNoticeWindow.MaximizeBox = False
        objNoticeWindow.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Same as the one-argument overload, except the caller supplies the caption and the text is
    ''' aligned middle-left.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)
        Dim objNoticeWindow As New FrmNotice
        objNoticeWindow.Text = strWindowsCaption
        objNoticeWindow.TopMost = True
        objNoticeWindow.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNoticeWindow.StartPosition = FormStartPosition.CenterScreen
        objNoticeWindow.Label.Text = strMessage
        objNoticeWindow.Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        objNoticeWindow.ShowInTaskbar = False
        objNoticeWindow.MinimizeBox = False
        objNoticeWindow.MaximizeBox = False
        objNoticeWindow.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The notice is registered as an owned form of this window before it is shown modally with
    ''' this window as owner.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)
        Dim objNoticeWindow As New FrmSmallNotice
        Me.AddOwnedForm(objNoticeWindow)
        objNoticeWindow.Text = "Warning"
        objNoticeWindow.TopMost = True
        objNoticeWindow.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNoticeWindow.StartPosition = FormStartPosition.CenterScreen
        objNoticeWindow.Label.Text = strMessage
        objNoticeWindow.ShowInTaskbar = False
        objNoticeWindow.MinimizeBox = False
        objNoticeWindow.MaximizeBox = False
        objNoticeWindow.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Unlike the other notices, ShowDialog is called without an owner and ShowInTaskbar is left at
    ''' its default.
    ''' </summary>
    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String)
        Dim objNoticeWindow As New FrmLargeNotice
        objNoticeWindow.Text = "SourceLink"
        objNoticeWindow.TopMost = True
        objNoticeWindow.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNoticeWindow.StartPosition = FormStartPosition.CenterScreen
        objNoticeWindow.Label.Text = strMessage
        objNoticeWindow.Label.TextAlign = System.Drawing.ContentAlignment.TopLeft
        objNoticeWindow.MinimizeBox = False
        objNoticeWindow.MaximizeBox = False
        objNoticeWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same as the one-argument overload, with a caller-supplied caption.
    ''' </summary>
    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)
        Dim objNoticeWindow As New FrmLargeNotice
        objNoticeWindow.Text = strWindowsCaption
        objNoticeWindow.TopMost = True
        objNoticeWindow.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNoticeWindow.StartPosition = FormStartPosition.CenterScreen
        objNoticeWindow.Label.Text = strMessage
        objNoticeWindow.Label.TextAlign = System.Drawing.ContentAlignment.TopLeft
        objNoticeWindow.MinimizeBox = False
        objNoticeWindow.MaximizeBox = False
        objNoticeWindow.ShowDialog()
    End Sub


#End Region
#Region "Event Handling"
    ''' <summary>
    ''' The list is rebuilt only while the form is visible, so resizes during setup or teardown are
    ''' ignored.
    ''' </summary>
    Private Sub lvw_List_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw_List.Resize
        ' When the form has been closed, this event still exists.
        ' In order to prevent the error, make sure the lvw_List is not nothing.
        If (lvw_List IsNot Nothing) AndAlso Me.Visible Then
            UpdateListofLinkedDoc()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when exactly one item is selected and it is a File. The change is marked on the
    ''' list and the display is refreshed. DoPerformTurboFolder uses this option only under
    ''' UserSelection.
    ''' </summary>
    Private Sub MenuItem_Context_CopyToFinalLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Context_CopyToFinalLoc.Click
        If lvw_List.SelectedIndices IsNot Nothing AndAlso lvw_List.SelectedIndices.Count = 1 Then
            Dim objList As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile
            Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig
            Dim index As Integer = lvw_List.SelectedIndices.Item(0)
            If (objList.GetItemType(index) = ListOfLinkedItems.LinkType.File) Then
                objList.SetAfterSaveOption(index, ListOfLinkedItems.AfterSaveOption.CopyTo)
                objList.SetEverChanged(True)
                UpdateFrmMainWindowDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same conditions as the CopyTo handler. MoveTo makes DoPerformTurboFolder move the file under
    ''' UserSelection.
    ''' </summary>
    Private Sub MenuItem_Context_MoveToFinalLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Context_MoveToFinalLoc.Click
        If lvw_List.SelectedIndices IsNot Nothing AndAlso lvw_List.SelectedIndices.Count = 1 Then
            Dim objList As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile
            Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig
            Dim index As Integer = lvw_List.SelectedIndices.Item(0)
            If (objList.GetItemType(index) = ListOfLinkedItems.LinkType.File) Then
                objList.SetAfterSaveOption(index, ListOfLinkedItems.AfterSaveOption.MoveTo)
                objList.SetEverChanged(True)
                UpdateFrmMainWindowDisplay()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unchange matches neither the CopyTo nor the MoveTo branch in DoPerformTurboFolder, so the
    ''' file keeps its place and link.
    ''' </summary>
    Private Sub MenuItem_Context_LeaveTheFileAsIs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Context_LeaveTheFileAsIs.Click
        If lvw_List.SelectedIndices IsNot Nothing AndAlso lvw_List.SelectedIndices.Count = 1 Then
            Dim objList As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile
            Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig
            Dim index As Integer = lvw_List.SelectedIndices.Item(0)
            If (objList.GetItemType(index) = ListOfLinkedItems.LinkType.File) Then
                objList.SetAfterSaveOption(index, ListOfLinkedItems.AfterSaveOption.Unchange)
                objList.SetEverChanged(True)
                UpdateFrmMainWindowDisplay()
            End If
        End If
    End Sub
#End Region


End Class
