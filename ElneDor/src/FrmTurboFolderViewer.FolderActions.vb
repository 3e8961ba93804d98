' Moves transaction folders and their files on disk for the folder viewer form, and opens the
' record selected in lvw_QBRecord in another view. MoveTheFolderToRightEntity does one of two
' things: it moves a transaction folder under its new parent and rewrites and saves the record's
' linked-file paths, or, when the target already holds files, it empties the old folder into the
' recycle bin. The recycle-bin routines all use objTFHelper.GetRecycleBinPath and FileManager's
' alternate-name helpers so that moved items do not hit names already there.
' MoveFileToSpecificLocationAndRemoveTheFolder flattens a folder tree into one directory; two
' routines call it before moving the whole folder away. Failures are shown with MsgBox instead of
' being thrown to callers, except in DoShowInQuickBooks, which has no Try.
Imports System.IO
Imports EDocManagerX

Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form

#Region " Move Folder Related "

    ''' <summary>
    ''' Relocates the disk folder of one transaction after its record belongs to a different parent
    ''' entity. The record and its linked-file list are fetched first, and the helper then decides
    ''' between two branches. If the new parent already has files for this transaction, the old
    ''' folder's files and subfolders go to the recycle bin and the old folder is deleted. Otherwise
    ''' the whole folder is moved, and each stored link under the old path is rewritten to the new
    ''' one and saved.
    ''' </summary>
    Private Sub MoveTheFolderToRightEntity(ByVal strPrevLocation As String, ByVal strTxnListID As String, _
                                            ByVal enmQBRecordType As QBWorkHelper.QBRecordType, _
                                            ByVal objGeminiConfig As GeminiConfig)
        ' Any exception from the search, the file system or the save ends the whole operation in
        ' one message box; moves already done are not undone.
        Try
            '' get QBRecord and LinkedFilesList
            Dim objQBRecordAndItsList As QBRecordAndItsList = _
                    QBWorkHelper.SearchQBRecordAndItsList(strTxnListID, enmQBRecordType)
            Dim intCounter As Integer
            ''>> check whether the new location has file already or not
            ''>>  if there is already a file with the same File Name
            ''  move the whole content to recycle bin
            ''  if not, move to the new location
            If objTFHelper.DoesNewLocationHasFilesAlreadyForTXN(objQBRecordAndItsList.GetQBRecordItem) = True Then

                ' Both listings are read before anything moves, so the loops below work on a fixed
                ' snapshot of the folder.
                Dim strFiles() As String = Directory.GetFiles(strPrevLocation)
                Dim strDirectories() As String = Directory.GetDirectories(strPrevLocation)

                For intCounter = 0 To strFiles.Length - 1
                    ' The last piece after splitting on "\" (or "/") is the name, for example
                    ' "C:\TF\123\scan.pdf" gives "scan.pdf".
                    Dim strSplitFileName() As String = strFiles(intCounter).Split("\"c, "/"c)
                    Dim strFileName As String = strSplitFileName(strSplitFileName.Length - 1)
                    ' strPrevLocation is joined directly with the name, so it must end with a
                    ' backslash. The target name is chosen against the recycle bin path so that an
                    ' existing file there is not hit.
                    File.Move(strPrevLocation & strFileName, objTFHelper.GetRecycleBinPath + _
                            FileManager.ReceiveTheAlternateFileName(objTFHelper.GetRecycleBinPath, strFileName))
                Next

                ' Subfolders are moved under their own name, without the alternate-name step used
                ' for files above.
                For intCounter = 0 To strDirectories.Length - 1
                    Dim strSplitDirectoryName() As String = strDirectories(intCounter).Split("\"c, "/"c)
                    Dim strDirectoryName As String = strSplitDirectoryName(strSplitDirectoryName.Length - 1)
                    Directory.Move(strPrevLocation & strDirectoryName, objTFHelper.GetRecycleBinPath + strDirectoryName)
                Next
                ' Reached only when every move above succeeded, since a failed move jumps to the
                ' Catch; the recursive flag also removes anything that appeared after the snapshot
                ' was taken.
                Directory.Delete(strPrevLocation, True)

            Else
                ' The parent path is used as a prefix, so it must end with a backslash. An empty
                ' result stops the method before any move or link change.
                Dim strNewLocation As String = objTFHelper.GetParentLocationForTxn(objQBRecordAndItsList.GetQBRecordItem)
                If strNewLocation.Length = 0 Then Exit Sub

                ' The destination is the parent plus the transaction ID as a folder, for example
                ' "D:\TF\Vendor A\" and ID "123" give "D:\TF\Vendor A\123\". Directory.Move fails
                ' if that folder already exists, which lands in the Catch.
                Directory.Move(strPrevLocation, strNewLocation & _
                        objQBRecordAndItsList.GetQBRecordItem.GetListTxnID & "\")

                '' Set the correct prefolder to the custom path (the one ends with customer name)
                If objGeminiConfig.EnableTurboFolderMapping And _
                            objGeminiConfig.EnableTurboFolderMapping = True Then
                    ' The disk move above already used the original paths; from here on both paths
                    ' are rewritten to start with RootOfTurboFolder, the form the link comparison
                    ' below uses. With mapping root "M:\" and folder root "D:\TF\", "M:\Cust\123\"
                    ' becomes "D:\TF\Cust\123\".
                    If (strPrevLocation.StartsWith(objGeminiConfig.RootOfTurboFolderMapping)) Then
                        strPrevLocation = objGeminiConfig.RootOfTurboFolder & strPrevLocation.Substring(objGeminiConfig.RootOfTurboFolderMapping.Length)
                        strNewLocation = objGeminiConfig.RootOfTurboFolder & strNewLocation.Substring(objGeminiConfig.RootOfTurboFolderMapping.Length)
                    End If
                End If

                ' Set as soon as one link changes, so the save below runs only when the list
                ' differs from what was loaded.
                Dim booIsUpdated As Boolean = False
                Dim strLinkedFileFullPath As String
                For intCounter = 0 To objQBRecordAndItsList.GetListOfLinkedFiles.GetNumberofFiles - 1

                    strLinkedFileFullPath = objQBRecordAndItsList.GetListOfLinkedFiles().GetFullPath(intCounter)
                    ' StartsWith ignores letter case here, as Windows paths do.
                    If strLinkedFileFullPath.StartsWith(strPrevLocation, StringComparison.OrdinalIgnoreCase) Then
                        ' With strPrevLocation "D:\TF\Old\123\" and strNewLocation "D:\TF\New\",
                        ' the link "D:\TF\Old\123\sub\a.pdf" keeps "sub\a.pdf" and becomes
                        ' "D:\TF\New\123\sub\a.pdf". Links outside the old folder are left
                        ' unchanged.
                        strLinkedFileFullPath = strLinkedFileFullPath.Substring(strPrevLocation.Length)
                        strLinkedFileFullPath = strNewLocation & _
                                        objQBRecordAndItsList.GetQBRecordItem.GetListTxnID & "\" & _
                                            strLinkedFileFullPath
                        ' The change goes into the list held by objQBRecordAndItsList, the same
                        ' list that SaveLinkedFiles receives below.
                        objQBRecordAndItsList.GetListOfLinkedFiles.ModifyItemLink(strLinkedFileFullPath, intCounter)
                        booIsUpdated = True
                    End If
                Next

                If booIsUpdated = True Then
                    ' Writes the record's whole linked-file list back through QBWorkHelper with
                    ' the current configuration.
                    Dim enmResult As QBWorkHelper.ResultType = QBWorkHelper.SaveLinkedFiles(objGeminiConfig, _
                                            objQBRecordAndItsList.GetQBRecordItem, objQBRecordAndItsList.GetListOfLinkedFiles)
                End If

            End If
        Catch ex As Exception
            MsgBox("Unexpected error has occurred: " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SourceLink")
        End Try
    End Sub

    ''' <summary>
    ''' Empties a customer/job folder tree into its top level and then moves that top folder into
    ''' the recycle bin under a name built from "CustomerJob " and strCustName.
    ''' MoveFileToSpecificLocationAndRemoveTheFolder flattens each subfolder, which is deleted when
    ''' that call returns True. A failure on one subfolder is shown, and the loop goes on with the
    ''' next. The final move is attempted even when some subfolders could not be emptied.
    ''' </summary>
    Private Sub MoveInvalidJobToRightLocation(ByVal strCustJobLocation As String, ByVal strCustName As String)
        ''make sure the LastChar is "\"
        If strCustJobLocation.EndsWith("\") = False Then strCustJobLocation = strCustJobLocation & "\"

        ''get list of Json folders one by one
        ''find the right location for the folder and copy the
        Dim strFolders() As String = Directory.GetDirectories(strCustJobLocation)
        For intCounter As Integer = 0 To strFolders.Length - 1
            Try
                ' Files from the subfolder are pulled up into strCustJobLocation itself, so the
                ' single folder move at the end takes them along.
                If Me.MoveFileToSpecificLocationAndRemoveTheFolder(strFolders(intCounter), strCustJobLocation) Then
                    Directory.Delete(strFolders(intCounter), True)
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
            End Try

        Next

        ''removed the Json folder by moving it to the recycle bin as a folder
        Try
            ' The name is chosen against the recycle bin path so that an existing folder with the
            ' same "CustomerJob" name there is not hit; FileManager decides the alternate form.
            Dim strFolderName As String = FileManager.ReceiveTheAlternateFolderName(objTFHelper.GetRecycleBinPath, _
                                                        "CustomerJob " & strCustName)

            MsgBox(strFolderName)
            ' strCustJobLocation ends with a backslash from the check at the top; the move takes
            ' the whole folder, including the flattened files.
            Directory.Move(strCustJobLocation, objTFHelper.GetRecycleBinPath + strFolderName)

        Catch ex As Exception
            MsgBox("Error on moving a folder" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
        End Try
    End Sub
#End Region

#Region " Open File Related "
    ''' <summary>
    ''' Passes the path unchanged to FileManager.LaunchShell; any existence check or error handling
    ''' is left to that method.
    ''' </summary>
    Private Sub OpenThisItem(ByVal strFullPath As String)
        FileManager.LaunchShell(strFullPath)
    End Sub
#End Region

#Region " Delete/Move to Trash Related "
    ''' <summary>
    ''' Empties one folder into the recycle bin item by item and removes the folder only if every
    ''' move succeeded. Each file and each top-level subfolder gets a name chosen against the
    ''' recycle bin path, so that an existing item there with the same name is not hit. A failure
    ''' shows its own bracketed message and clears booResult, but the remaining moves still run.
    ''' </summary>
    Private Sub MoveFolderContentsToRecycleBin(ByVal strFolderLocation As String)
        ''get files
        ''get and scan folders one by one
        '' move them to the right location
        '' if all files and folders are removed, remove the original Folder
        Dim strFiles() As String = Directory.GetFiles(strFolderLocation)
        Dim strFolders() As String = Directory.GetDirectories(strFolderLocation)
        Dim strFileName As String
        Dim strFolderName As String
        Dim i As Integer
        Dim booResult As Boolean = True

        For i = 0 To strFiles.Length - 1
            Try
                strFileName = FileManager.ReceiveTheAlternateFileName(objTFHelper.GetRecycleBinPath, _
                                                                            FileManager.GetFileName(strFiles(i)))
                ' The recycle bin path is joined directly with the name, so it must end with a
                ' backslash.
                File.Move(strFiles(i), objTFHelper.GetRecycleBinPath + strFileName)
            Catch ex As Exception
                booResult = False
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink [TFV-311]")
            End Try
        Next

        ' Subfolders are moved whole with their contents, not flattened as
        ' MoveFileToSpecificLocationAndRemoveTheFolder does.
        For i = 0 To strFolders.Length - 1
            Try
                strFolderName = FileManager.ReceiveTheAlternateFolderName(objTFHelper.GetRecycleBinPath, _
                                                                FileManager.GetFolderName(strFolders(i)))
                Directory.Move(strFolders(i), objTFHelper.GetRecycleBinPath + strFolderName)
            Catch ex As Exception
                booResult = False
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink [TFV-312]")
            End Try
        Next

        ' Directory.Delete without the recursive flag throws when the folder is not empty, for
        ' example if something was added after the listings were read; the last message box
        ' reports that case.
        If booResult = True Then
            Try
                Directory.Delete(strFolderLocation)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink [TFV-313]")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the same flatten-then-move sequence as MoveInvalidJobToRightLocation, but the
    ''' recycle-bin folder name comes from strSubFolderName instead of a customer name. After the
    ''' loop, strTargetLocation holds its own files plus all files pulled up from nested folders,
    ''' and the whole folder moves in one step.
    ''' </summary>
    Private Sub MoveFolderContentsToRecycleBinAsAFolder(ByVal strTargetLocation As String, ByVal strSubFolderName As String)
        ''make sure the LastChar is "\"
        If strTargetLocation.EndsWith("\") = False Then strTargetLocation = strTargetLocation & "\"

        ''get list of Json folders one by one
        ''find the right location for the folder and copy the
        Dim strFolders() As String = Directory.GetDirectories(strTargetLocation)
        For intCounter As Integer = 0 To strFolders.Length - 1
            Try
                ' A subfolder is deleted only when the flattening call returns True; otherwise it
                ' stays and moves along with its parent.
                If Me.MoveFileToSpecificLocationAndRemoveTheFolder(strFolders(intCounter), strTargetLocation) Then
                    Directory.Delete(strFolders(intCounter), True)
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
            End Try
        Next

        ''removed the Json folder by moving it to the recycle bin as a folder
        Try
            ' The alternate name is chosen against the recycle bin, so that an existing folder
            ' with the same name there is not hit.
            Dim strFolderName As String = FileManager.ReceiveTheAlternateFolderName(objTFHelper.GetRecycleBinPath, strSubFolderName)
            Directory.Move(strTargetLocation, objTFHelper.GetRecycleBinPath + strFolderName)

        Catch ex As Exception
            MsgBox("Error on moving a folder" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
        End Try
    End Sub

    ''' <summary>
    ''' Recursively pulls every file under strTargetLoc up into strDestLoc as one flat directory,
    ''' renaming files where a name is already taken there. Files at this level move first. Each
    ''' subfolder then goes through a recursive call with the same destination and is deleted when
    ''' that call returns True. False comes back only when a file move at this level fails or
    ''' handling a subfolder throws; this level stops at that first failure after its message box. A
    ''' nested call that returns False just leaves its subfolder in place, and the loop continues.
    ''' </summary>
    Private Function MoveFileToSpecificLocationAndRemoveTheFolder(ByVal strTargetLoc As String, ByVal strDestLoc As String) As Boolean
        ''separate this with lvw version
        ''this function will return true if all files and folders have been removed successfully

        ''Make sure the last char is back slash
        If strTargetLoc.EndsWith("\") = False Then strTargetLoc = strTargetLoc & "\"
        ' Both paths get a trailing backslash because names are appended directly below, and the
        ' subfolder paths passed to the recursive calls come from Directory.GetDirectories without
        ' one.
        If strDestLoc.EndsWith("\") = False Then strDestLoc = strDestLoc & "\"

        ''Get Files and Scan the whole folders and if they have all been removed
        ''the original folder will also get deleted and the function return true
        ''if not, nothing happens and function returns false
        Dim strFiles() As String = Directory.GetFiles(strTargetLoc)
        Dim strFolders() As String = Directory.GetDirectories(strTargetLoc)
        Dim intCounter As Integer
        Dim strNewFileName As String

        For intCounter = 0 To strFiles.Length - 1
            Try

                ''Move the "this file" from the source to the correct location
                strNewFileName = FileManager.ReceiveTheAlternateFileName(strDestLoc, FileManager.GetFileName(strFiles(intCounter)))

                ' The name is chosen against the destination, so two files named "a.txt" from
                ' different subfolders both end up there; the second gets the alternate name
                ' FileManager builds.
                File.Move(strFiles(intCounter), strDestLoc & strNewFileName)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
                Return False            ''Error found and exit the function
            End Try
        Next

        For intCounter = 0 To strFolders.Length - 1
            Try
                ''Loop: if this folder is all clean
                ''      delete the "this" folder
                '' if not, don't do any thing
                If MoveFileToSpecificLocationAndRemoveTheFolder(strFolders(intCounter), strDestLoc) Then
                    ' By now the subfolder holds no files; the recursive flag lets Delete also
                    ' remove any empty folders still left inside it.
                    Directory.Delete(strFolders(intCounter), True)
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
                Return False            ''Error found and exit the function
            End Try
        Next

        ''No Step that causes the error has been found, this function returns true
        Return True
    End Function
#End Region

#Region " Show Error Code"
    ''' <summary>
    ''' Turns a nonzero status code into a user message and shows it through
    ''' QBWorkHelper.Show31070ErrorWindow. Four codes have their own text: 3120 for a record not
    ''' found, 3170 for a field that cannot be modified, 3175 for a record changed since it was
    ''' read, and 3260 for missing permission. Any other code, negative ones included, gets the
    ''' generic text with the number in parentheses; for example, 500 shows "(500)" at the end of
    ''' the second line.
    ''' </summary>
    Private Sub ShowNonZeroStatusCode(ByVal intErrorCode As Integer)
        If intErrorCode = 3120 Then
            Dim strBuffer As String = ""
            strBuffer = strBuffer & "This record is not found in QuickBooks." & vbCrLf
            strBuffer = strBuffer & "Please check if this record has been deleted in QuickBooks."
            QBWorkHelper.Show31070ErrorWindow(strBuffer)

        ElseIf intErrorCode = 3170 Then
            Dim strBuffer As String = ""
            strBuffer = strBuffer & "QuickBooks cannot modify a field of this record." & vbCrLf
            strBuffer = strBuffer & vbCrLf
            strBuffer = strBuffer & "One of possible reasons is because the Tax Field is left blank." & vbCrLf
            strBuffer = strBuffer & "Please select appropriate Sales Tax item in the Tax field." & vbCrLf
            QBWorkHelper.Show31070ErrorWindow(strBuffer)

        ElseIf intErrorCode = 3175 Then
            Dim strBuffer As String = ""
            strBuffer = strBuffer & "The record has been modified in QuickBooks." & vbCrLf
            strBuffer = strBuffer & vbCrLf
            strBuffer = strBuffer & "Please save, close, or re-open the record in QuickBooks, before saving the changes in SourceLink." & vbCrLf
            QBWorkHelper.Show31070ErrorWindow(strBuffer)

        ElseIf intErrorCode = 3260 Then
            Dim strBuffer As String = ""
            strBuffer = strBuffer & "Insufficient permission to access this record in QuickBooks." & vbCrLf
            strBuffer = strBuffer & vbCrLf
            strBuffer = strBuffer & "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf
            QBWorkHelper.Show31070ErrorWindow(strBuffer)

        Else

            Dim strBuffer As String = ""
            strBuffer = strBuffer & "Unexpected error has occurred:" & vbCrLf
            strBuffer = strBuffer & "Unable to read data from QuickBooks (" & intErrorCode.ToString & ")" & vbCrLf
            strBuffer = strBuffer & vbCrLf
            strBuffer = strBuffer & "Please contact Fabrikam Tech Support." & vbCrLf
            QBWorkHelper.Show31070ErrorWindow(strBuffer)
        End If
    End Sub

#End Region

#Region " Open in QB/SL Related"

    ''' <summary>
    ''' Opens the selected list item in the owner form through ShowGeminiWithShowLinkedPrompt,
    ''' passing the node's ListTxnID and the record type that matches its NodeType. Nothing happens
    ''' when no item is selected, when the form has no Owner, or when the node type is not one of
    ''' those listed. The Owner is cast with CType, so an owner that is not a FrmSLBase raises
    ''' InvalidCastException.
    ''' </summary>
    Private Sub DoShowInSourceLink()

        ''See if the Form1 is really around
        If lvw_QBRecord.SelectedItems.Count > 0 AndAlso Not Me.Owner Is Nothing Then

            ' Only the first selected item is used, even when several are selected.
            Dim lstSelectedItem As ListViewItem = lvw_QBRecord.SelectedItems.Item(0)
            ' Tag must hold an LViewerNodeTag; any other object fails the conversion on this line.
            Dim objNoteTag As LViewerNodeTag = lstSelectedItem.Tag()

            ' Vendor nodes map one to one onto purchase order, bill, the two bill payment kinds
            ' and item receipt; the customer/job, company and banking groups below follow the same
            ' pattern.
            If objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_PurchaseOrder Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.PurchaseOrder)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorBill Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Bill)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentByCheck Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.BillPaymentCheck)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentByCreditCard Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.BillPaymentCreditCard)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_InventoryItemReceipt Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.ItemReceipt)


            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_Estimate Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Estimate)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_SalesOrder Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.SalesOrder)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_Invoice Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Invoice)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_SalesReceipt Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.SalesReceipt)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_ReceivePayment Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.ReceivePayment)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_CreditMemo Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.CreditMemo)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_Chart_of_Account Then
                ' Company nodes use different record type names: Chart_of_Account maps to Account
                ' and List_of_Item maps to Item.
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Account)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_JournalEntry Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.JournalEntry)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_List_of_Item Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Item)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_OtherName Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.OtherName)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_InventoryAdjustment Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.InventoryAdjustment)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_Check Then
                ' Banking nodes map to check, sales tax payment check, deposit and the two credit
                ' card record types.
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Check)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_SalesTaxPaymentCheck Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.SalesTaxPaymentCheck)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_Deposit Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Deposit)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_CreditCardCharge Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.CreditCardCharge)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_CreditCardCredit Then
                CType(Me.Owner, FrmSLBase).ShowGeminiWithShowLinkedPrompt(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.CreditCardCredit)

            End If
        End If
    End Sub


    ''' <summary>
    ''' Uses the same selection checks and NodeType-to-record-type mapping as DoShowInSourceLink.
    ''' Each branch looks the record up with SearchQBRecordAndItsList and hands only its record item
    ''' to QBWorkHelper.ShowQBRecordInQuickBooks. An Owner must be set even though this path does
    ''' not use it. There is no Try here, so a failing search or display propagates to the caller.
    ''' </summary>
    Private Sub DoShowInQuickBooks()

        ''See if the Form1 is really around
        If lvw_QBRecord.SelectedItems.Count > 0 AndAlso Not Me.Owner Is Nothing Then

            Dim lstSelectedItem As ListViewItem = lvw_QBRecord.SelectedItems.Item(0)
            Dim objNoteTag As LViewerNodeTag = lstSelectedItem.Tag()

            If objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_PurchaseOrder Then
                ' The linked-file list fetched together with the record is not needed on this
                ' path; only GetQBRecordItem is passed on.
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.PurchaseOrder).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorBill Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Bill).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentByCheck Then
                QBWorkHelper.ShowQBRecordInQuickBooks(QBWorkHelper.SearchQBRecordAndItsList _
                            (objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.BillPaymentCheck).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentByCreditCard Then
                QBWorkHelper.ShowQBRecordInQuickBooks(QBWorkHelper.SearchQBRecordAndItsList _
                            (objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.BillPaymentCreditCard).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Vendor_InventoryItemReceipt Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.ItemReceipt).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_Estimate Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Estimate).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_SalesOrder Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.SalesOrder).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_Invoice Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Invoice).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_SalesReceipt Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.SalesReceipt).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_ReceivePayment Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.ReceivePayment).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.CustomerJob_CreditMemo Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.CreditMemo).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_Chart_of_Account Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Account).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_JournalEntry Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.JournalEntry).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_List_of_Item Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Item).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_OtherName Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.OtherName).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Company_InventoryAdjustment Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.InventoryAdjustment).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_Check Then
                QBWorkHelper.ShowQBRecordInQuickBooks( _
                        QBWorkHelper.SearchQBRecordAndItsList(objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Check).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_SalesTaxPaymentCheck Then
                QBWorkHelper.ShowQBRecordInQuickBooks(QBWorkHelper.SearchQBRecordAndItsList _
                            (objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.SalesTaxPaymentCheck).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_Deposit Then
                QBWorkHelper.ShowQBRecordInQuickBooks(QBWorkHelper.SearchQBRecordAndItsList _
                            (objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.Deposit).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_CreditCardCharge Then
                QBWorkHelper.ShowQBRecordInQuickBooks(QBWorkHelper.SearchQBRecordAndItsList _
                            (objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.CreditCardCharge).GetQBRecordItem)

            ElseIf objNoteTag.NodeType = NodeTag.RecordNodeType.Banking_CreditCardCredit Then
                QBWorkHelper.ShowQBRecordInQuickBooks(QBWorkHelper.SearchQBRecordAndItsList _
                            (objNoteTag.ListTxnID, QBWorkHelper.QBRecordType.CreditCardCredit).GetQBRecordItem)

            End If
        End If
    End Sub
#End Region

End Class
