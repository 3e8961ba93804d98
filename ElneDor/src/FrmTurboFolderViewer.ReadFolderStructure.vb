Imports Microsoft.Office.Interop
Imports System.Windows.Forms.ListViewItem
Imports System.IO
Imports ElneDor.NodeTag
Imports System.Reflection
Imports System
Imports System.Runtime.InteropServices
Imports QBFC5Lib

Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds what one tree node shows, choosing by the NodeType stored in its tag. A node either
    ''' gets child nodes for its sub-folders, or fills lvw_QBRecord with one row per record that its
    ''' sub-folders stand for. Folders named by a ListID or TxnID are checked against QBFC in one
    ''' batched request per call. Each answer then decides whether that folder gets a node or a row,
    ''' goes to the recycle bin, is moved to another owner, or is hidden by the filter. Failures end
    ''' in a notice window or a message box and are not raised to the caller.
    ''' </summary>
    Private Sub ReadFolderStructure(ByVal objParentFolderTreeNode As System.Windows.Forms.TreeNode, ByVal bolPreviewChildNode As Boolean, ByVal bolShowInQBRecordViewer As Boolean)
        ' Shared by the branches below and rebuilt on each pass from this node's FullPath, plus an
        ' ID returned by QBFC, plus a separator. It is also the path stored in each row tag and
        ' node tag, so a row or node added here points to a folder that Directory.Exists confirmed
        ' just before the row or node was built.
        Dim strCurrentActFolderPath As String
        ' Return and Exit Sub inside the branches leave through this Try directly, and this outer
        ' block does no session cleanup of its own. Each branch therefore closes its own QBFC
        ' session before it can reach any of its early exits.
        Try

            ' Clearing first removes the placeholder child and any earlier children, so
            ' reading a node twice does not show its children twice.
            objParentFolderTreeNode.Nodes.Clear()
            ' Typed local for the node's tag. Every branch reads FullPath and NodeType from it,
            ' and several branches also reach the same object again through
            ' objParentFolderTreeNode.Tag when they rebuild paths.
            Dim objCurTFViewTreeNodeTag As TFViewTreeNodeTag
            ' Tag is declared as Object, so this assignment converts implicitly. A tag of another
            ' class throws here, after the node has already been emptied, and the outer catch
            ' reports it with its message.
            objCurTFViewTreeNodeTag = objParentFolderTreeNode.Tag

            ' Nothing is created or queried for a path that is not on disk.
            If FileManager.DirectoryExist(objCurTFViewTreeNodeTag.FullPath) = False Then

                ' Exits before InitializeLVWQBRecord runs, so the record list is not prepared for
                ' this node type. The tree node stays empty because its children were already
                ' cleared above.
                Me.ShowNoticeWindow("Folder does not exist. Operation aborted.", ContentAlignment.MiddleLeft)
                Return
            End If

            ' The structure is checked before any standard folder is created below or any
            ' accounting query is made.
            If objTFHelper.CheckTurboFolderStr <> TurboFolderHelper.enmTFStructureResult.Normal Then

                ' Runs after the path test, so a folder that is missing on disk is reported as
                ' missing even when the structure check would also fail. Like the missing-folder
                ' case, it leaves the node empty and returns before the record list is prepared.
                Me.ShowNoticeWindow("TurboFolder structure has been corrupted. Operation aborted." & vbCrLf & vbCrLf & "Please contact Example Software for more info.", ContentAlignment.MiddleLeft)
                Return
            End If

            ' Each branch below adds list items whose sub-items follow a fixed order for that
            ' node type. This call is made for the same node type before any item is added.
            InitializeLVWQBRecord(objCurTFViewTreeNodeTag.NodeType)

            ' The company root is the only node type in this method that calls
            ' CheckExistanceAndCreate. It adds its seven fixed children in a set order, so the
            ' tree shows them in this order and not in the order of the folders on disk.
            If objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CompanyRootFolder Then

                ' One variable serves all seven nodes. Each New replaces the reference only after
                ' the previous node has been added to the parent, so every node built here stays
                ' in the tree.
                Dim objCurGenericFolder As System.Windows.Forms.TreeNode

                ' Each standard folder is passed to CheckExistanceAndCreate before its node
                ' points to it. Every FullPath in this tree ends with a separator, so child
                ' paths are built by plain concatenation.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDORS & "\")
                ' The node text is the folder-name constant itself, so the label shown matches the
                ' folder that was just checked or created on disk.
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDORS)
                ' The tag path is the root path plus the folder name plus a separator. For a root
                ' of "C:\Root\" and a folder constant "X" it is "C:\Root\X\". The VendorsFolder
                ' type sends the next read of this node to the vendors branch below.
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDORS & "\", False, RecordNodeType.VendorsFolder)
                ' Added before the placeholder test, so the node appears even when
                ' CheckIfItHasMoreNode finds nothing below it. In that case it simply has no
                ' expand sign.
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                ' The placeholder is added only when CheckIfItHasMoreNode reports more to
                ' show, so empty folders show no expand sign.
                If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                    ' The placeholder is added from a plain string, so this child carries no tag
                    ' of its own. Its only role is to make the parent expandable until real
                    ' children are read.
                    objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                End If


                ' Customers follow the same steps as vendors. The folder is made to exist, tagged
                ' CustomersFolder, and given a placeholder only when CheckIfItHasMoreNode reports
                ' more below it.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMERS & "\")
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMERS)
                ' CustomersFolder routes the next read of this node to the customers branch. That
                ' branch queries the ListID-named sub-folders and adds one node per customer,
                ' sorted by full name.
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMERS & "\", False, RecordNodeType.CustomersFolder)
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                    objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                End If

                ' The employees folder is created if needed and tagged EmployeesFolder. Its branch
                ' lists employees as rows in lvw_QBRecord and never adds child nodes.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_EMPLOYEES & "\")
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_EMPLOYEES)
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_EMPLOYEES & "\", False, RecordNodeType.EmployeesFolder)
                ' No placeholder here: the employees branch fills the record list instead of
                ' adding child nodes, so this node never needs an expand sign.
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)

                ' The company folder expands into the five fixed list folders handled by the
                ' CompanyFolder branch. Each of those is added only when it exists on disk.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMPANY & "\")
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_COMPANY)
                ' CompanyFolder is a plain layout node: its branch makes no QBFC call and only
                ' tests which list folders exist below this path.
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMPANY & "\", False, RecordNodeType.CompanyFolder)
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                    objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                End If

                ' The banking folder expands into one node per bank or credit-card account found
                ' in QBFC. The BankingFolder branch decides which account folders become nodes.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING & "\")
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_BANKING)
                ' Tagged BankingFolder. Accounts of any type other than bank or credit card get no
                ' node under it, even when their folder exists.
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING & "\", False, RecordNodeType.BankingFolder)
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                    objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                End If

                ' No branch of this method handles ToBeProcessedFolder. Reading such a node clears
                ' its children, prepares the list for that type, and adds nothing.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_TO_BE_PROCESSED & "\")
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_TO_BE_PROCESSED)
                ' Only the to-be-processed node, the recycle bin and its sub-folders are
                ' tagged with True as the second argument. Every other node in this method
                ' gets False.
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_TO_BE_PROCESSED & "\", True, RecordNodeType.ToBeProcessedFolder)
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                    objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                End If

                ' The recycle bin is the last fixed child. Its branch reads sub-folders straight
                ' from disk and makes no QBFC call.
                CheckExistanceAndCreate(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_RECYCLE_BIN & "\")
                objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_RECYCLE_BIN)
                ' Tagged True like the to-be-processed node. The sub-folders found later under the
                ' bin are tagged True as well, so the whole bin subtree carries that flag.
                objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_RECYCLE_BIN & "\", True, RecordNodeType.RecycleBinFolder)
                objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                    objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                End If

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.VendorsFolder Then

                ' The unspecified folder is listed first and typed as Vendor, so it expands
                ' into the same transaction folders as a real vendor. It has no ListID and is
                ' kept out of the query below.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_UNSPECIFIED_FOLDER & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_UNSPECIFIED_FOLDER)
                    ' Typed Vendor, not VendorsFolder, so expanding it lands in the Vendor branch.
                    ' It then shows only those transaction folders that exist under the
                    ' unspecified folder itself.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_UNSPECIFIED_FOLDER & "\", False, RecordNodeType.Vendor)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                    If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                        objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                    End If
                End If

                ' Vendors folder: each sub-folder is named by a vendor ListID. All of them are
                ' looked up in one batch; folders whose vendor is gone go to the recycle bin,
                ' and the rest become child nodes sorted by vendor name.
                Dim bolSessionBegun As Boolean = False
                ' Left unset until the request set is created. The catch tests it, so a failure in
                ' GetDirectories, which happens before any session exists, does not call
                ' EndSession.
                Dim objReqSet As IMsgSetRequest
                Try
                    ' Holds full folder paths as GetDirectories returns them, with no trailing
                    ' separator. The loop below appends one before splitting.
                    Dim objVendorFolders As String()
                    Dim i As Integer
                    ' GetDirectories returns paths in no guaranteed order. That does not matter
                    ' here, because vendor nodes are sorted by name before they are added. A
                    ' folder that cannot be read throws, and this branch's catch shows the
                    ' message.
                    objVendorFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    ' With no sub-folders no session is opened at all, and only the
                    ' unspecified node, if present, is shown.
                    If objVendorFolders.Length > 0 Then
                        ' The session is opened only when at least one sub-folder exists. If the
                        ' only sub-folder is the unspecified one, a session is still opened and a
                        ' request set with no requests is sent.
                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        ' The request set uses the US country code and qbXML version 3.0. Every
                        ' QBFC branch in this method creates its set with the same arguments.
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        ' Set only after the request set exists. The catch below ends the
                        ' session only when both the request set and this flag are set.
                        bolSessionBegun = True
                        ' Starts the set empty, so the first request appended by the loop is
                        ' request 0. This keeps request i and response i in step for the 500
                        ' handling below.
                        objReqSet.ClearRequests()
                        ' Stop-on-error asks QBFC not to process the requests that follow one that
                        ' fails. The response loop below also stops reading at the first status
                        ' that is neither 0 nor 500.
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        ' One pass per sub-folder. Only folders whose name differs from the
                        ' unspecified name add a request, so the request count can be one less
                        ' than the folder count.
                        For i = 0 To objVendorFolders.Length - 1

                            ' Holds one full sub-folder path. A separator is appended below before
                            ' the name is taken out.
                            Dim strVendorFolder As String
                            strVendorFolder = objVendorFolders(i)

                            ' A trailing separator is added so that Split leaves an empty last
                            ' part and the folder name always sits at Length - 2. For example,
                            ' "C:\Root\Vendors\ABC" becomes "C:\Root\Vendors\ABC\", which
                            ' splits into 5 parts with "ABC" at index 3.
                            If strVendorFolder.EndsWith("\") = False Then
                                strVendorFolder = strVendorFolder & "\"
                            End If

                            Dim strDirs As String()
                            ' Splits on both "\" and "/", so a path that mixes the two separators
                            ' still leaves the folder name second from last.
                            strDirs = strVendorFolder.Split("\"c, "/"c)

                            ' With the separator added there are always at least two parts, so
                            ' this holds for every folder returned by GetDirectories.
                            If strDirs.Length > 1 Then

                                ' The folder's own name, which the query below treats as a vendor
                                ' ListID.
                                Dim strName As String

                                strName = strDirs(strDirs.Length - 2)

                                ' Case-insensitive, so a folder whose name differs from the
                                ' unspecified name only in letter case is still left out of
                                ' the query.
                                If strName.ToLower <> TurboFolderHelper.STR_UNSPECIFIED_FOLDER.ToLower Then
                                    Dim objVendorQuery As IVendorQuery
                                    ' Each call appends a new vendor query to objReqSet and
                                    ' returns it. The ListID added next goes into that one query
                                    ' alone.
                                    objVendorQuery = objReqSet.AppendVendorQueryRq
                                    ' The folder name must be the vendor's ListID. Every
                                    ' sub-folder except the unspecified one adds exactly one
                                    ' request.
                                    objVendorQuery.ORVendorListQuery.ListIDList.Add(strName)
                                End If

                            End If
                        Next

                        ' Declared just before the round trip. It holds one response per request
                        ' that was appended above.
                        Dim objResponseSet As IMsgSetResponse
                        ' One round trip for the whole batch. Responses come back in request
                        ' order, which the index matching below depends on.
                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        ' The session ends before any response is handled, so recycle-bin
                        ' moves, node building and message boxes run with no session open.
                        qbSessionManager.EndSession()

                        ' With no response list the whole method ends here, and nothing after
                        ' the unspecified node is added.
                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        ' SortedList orders its keys with the default comparer, which is
                        ' culture-aware and case-sensitive. "abc" and "ABC" are therefore two
                        ' keys, while two identical names collide on Add.
                        Dim objSortedLst As New Collections.SortedList
                        Dim objResponse As IResponse

                        ' The response count follows the request count. When the unspecified
                        ' folder is present, there is one response fewer than objVendorFolders has
                        ' entries, so the index here is never used to pick a folder.
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            ' Status 500 is the only status treated as a vendor that no longer
                            ' exists. Its folder goes to the recycle bin, and the loop moves on to
                            ' the next response.
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Dim strVendorID As String
                                ' The unspecified folder gets no request, so response i need
                                ' not line up with objVendorFolders(i). The ListID is read
                                ' back from request i instead, which always matches response
                                ' i.
                                strVendorID = CType(objReqSet.RequestList.GetAt(i).Detail, IVendorQuery).ORVendorListQuery.ListIDList.GetAt(0)
                                ' The path is this node's path plus the ListID, with no
                                ' trailing separator. The label is "Vendor " followed by the
                                ' ListID.
                                Me.MoveFolderContentsToRecycleBinAsAFolder(objCurTFViewTreeNodeTag.FullPath & strVendorID, "Vendor " & strVendorID)
                            ElseIf objResponse.StatusCode <> 0 Then
                                ' Only the numeric StatusCode is passed on; the response's status
                                ' message is not.
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                ' Ends the method at the first response that is neither found
                                ' nor missing. Responses after it are not handled, and folders
                                ' already moved stay moved.
                                Return
                            Else
                                Dim objResponseList As IVendorRetList
                                Dim objResult As IVendorRet
                                ' The response Detail is cast to the vendor list type. A
                                ' successful vendor query for one ListID is read through the first
                                ' entry of this list.
                                objResponseList = CType(objResponse.Detail, IVendorRetList)
                                ' GetAt(0) takes the first vendor returned. The query holds a
                                ' single ListID, so at most one vendor is expected here.
                                objResult = objResponseList.GetAt(0)
                                ' objParentFolderTreeNode.Tag is the same tag as
                                ' objCurTFViewTreeNodeTag. The path is rebuilt from the ListID
                                ' returned, and a vendor gets a node only if a folder named by
                                ' that ListID exists here.
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objResult.ListID.GetValue & "\"
                                ' The vendor was found, but it gets a node only if a folder named
                                ' by the returned ListID exists. Otherwise the vendor is skipped
                                ' with no move and no message.
                                If System.IO.Directory.Exists(strCurrentActFolderPath) = True Then
                                    ' Keyed by vendor Name so the nodes come out sorted by
                                    ' name. Two vendors with the same Name make Add throw. The
                                    ' catch then shows the message, and only the unspecified
                                    ' node, if any, remains.
                                    objSortedLst.Add(objResult.Name.GetValue, New TFViewTreeNodeTag(strCurrentActFolderPath, False, RecordNodeType.Vendor))
                                End If

                            End If
                        Next

                        ' Nodes are added only after all responses are read, so the tree order
                        ' is the sorted name order and not the folder order on disk.
                        For i = 0 To objSortedLst.Count - 1
                            ' GetByIndex and GetKey walk the list in sorted key order. Index i
                            ' gives a tag and its vendor name together.
                            Dim objTFViewTreeNodeTag As TFViewTreeNodeTag = objSortedLst.GetByIndex(i)

                            Dim businessAssociateFolder As System.Windows.Forms.TreeNode
                            ' The node text is the vendor name used as the key, not the folder
                            ' name. The tree shows names, while the tag keeps the ListID path.
                            businessAssociateFolder = New System.Windows.Forms.TreeNode(objSortedLst.GetKey(i))
                            businessAssociateFolder.Tag = objTFViewTreeNodeTag
                            ' Nodes are added one by one in name order. The parent already holds
                            ' the unspecified node, if any, so that node stays first.
                            objParentFolderTreeNode.Nodes.Add(businessAssociateFolder)
                            ' A placeholder child gives the node an expand sign. Reading the
                            ' node later clears Nodes first, which removes the placeholder
                            ' again.
                            If CheckIfItHasMoreNode(businessAssociateFolder.Tag, True, False) Then
                                businessAssociateFolder.Nodes.Add(Me.STR_SEARCHING)
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    ' Shows only the exception text, with no caption. Nodes added before the
                    ' failure, such as the unspecified one, stay in the tree.
                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor Then

                ' Only type folders that exist on disk get a node. These nodes get no
                ' placeholder, because their branches fill the record list instead of adding
                ' children.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_BILLS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDOR_BILLS)
                    ' Vendor_VendorBillsFolder routes this node to the bills branch, which lists
                    ' one row per bill sub-folder.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_BILLS & "\", False, RecordNodeType.Vendor_VendorBillsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_PAYMENTS_BY_CHECK & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDOR_PAYMENTS_BY_CHECK)
                    ' Vendor_VendorPaymentsByCheckFolder routes to the branch that queries bill
                    ' payments made by check.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_PAYMENTS_BY_CHECK & "\", False, RecordNodeType.Vendor_VendorPaymentsByCheckFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_PAYMENTS_BY_CREDIT_CARD & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDOR_PAYMENTS_BY_CREDIT_CARD)
                    ' Vendor_VendorPaymentsByCreditCardFolder routes to the credit-card bill
                    ' payment branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_PAYMENTS_BY_CREDIT_CARD & "\", False, RecordNodeType.Vendor_VendorPaymentsByCreditCardFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_CREDITS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDOR_CREDITS)
                    ' Vendor_VendorCreditsFolder routes to the vendor credits branch, whose amount
                    ' column shows the open amount.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_CREDITS & "\", False, RecordNodeType.Vendor_VendorCreditsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_PURCHASE_ORDERS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDOR_PURCHASE_ORDERS)
                    ' Vendor_PurchaseOrdersFolder routes to the purchase order branch. That branch
                    ' also lists orders that carry no vendor reference.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_PURCHASE_ORDERS & "\", False, RecordNodeType.Vendor_PurchaseOrdersFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_INVENTORY_ITEM_RECEIPTS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_VENDOR_INVENTORY_ITEM_RECEIPTS)
                    ' Vendor_InventoryItemReceiptsFolder routes to the item receipt branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_VENDOR_INVENTORY_ITEM_RECEIPTS & "\", False, RecordNodeType.Vendor_InventoryItemReceiptsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor_VendorBillsFolder Then

                ' Bills folder: each sub-folder is named by a bill TxnID. All are queried in
                ' one batch. Missing bills go to the recycle bin, bills now owned by another
                ' vendor are moved away, and the rest are listed.
                Dim bolSessionBegun As Boolean = False
                ' Unset until the request set exists. The catch below uses it together with
                ' bolSessionBegun to decide whether to end the session.
                Dim objReqSet As IMsgSetRequest
                Try

                    Dim objBillFolders As String()
                    ' Each sub-folder name is taken as a bill TxnID. The full paths are kept, so a
                    ' missing bill's folder can be found by the same index as its response.
                    objBillFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    ' An empty bills folder opens no session and adds no rows. The list stays as
                    ' InitializeLVWQBRecord prepared it.
                    If objBillFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim i As Integer
                        Dim objBillQuery As IBillQuery
                        Dim strCurTxnID As String
                        ' Exactly one request per sub-folder, so response i always belongs to
                        ' objBillFolders(i). The recycle-bin move below relies on this.
                        For i = 0 To objBillFolders.Length - 1
                            ' The name returned by FileManager.GetFolderName for this folder is
                            ' used as the bill's TxnID.
                            strCurTxnID = FileManager.GetFolderName(objBillFolders(i))
                            objBillQuery = objReqSet.AppendBillQueryRq
                            ' One TxnID per query, so each response describes at most one bill,
                            ' and response i belongs to folder i.
                            objBillQuery.ORBillQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        ' One round trip answers all bill queries at once, in request order.
                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        ' The session is closed before any response is handled. Recycle-bin moves,
                        ' owner moves and row building below all run with no session open.
                        qbSessionManager.EndSession()

                        ' With no response list the method ends and the list stays as
                        ' InitializeLVWQBRecord left it.
                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                ' MoveFolderContentsToRecycleBin takes the folder path as
                                ' GetDirectories returned it, with no label. The vendor and
                                ' customer lists use the AsAFolder variant with a label instead.
                                Me.MoveFolderContentsToRecycleBin(objBillFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                ' Stops at the first unexpected status. Rows and moves already
                                ' done for earlier responses stay in place.
                                Return
                            Else
                                Dim objResponseList As IBillRetList
                                Dim objresult As IBillRet

                                ' Detail is Object, so assigning it to the typed list converts it
                                ' implicitly.
                                objResponseList = objResponse.Detail

                                ' The first bill in the list. With a single TxnID per query, at
                                ' most one bill is expected.
                                objresult = objResponseList.GetAt(0)

                                ' Rebuilt from the TxnID returned. A bill is listed only if a
                                ' folder named by that TxnID exists under this node.
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                ' The folder is looked up again by the returned TxnID. When it
                                ' does not exist, the bill is skipped with no row and no move.
                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    ' Split leaves an empty last part, because the path ends with
                                    ' a separator. That is why the owner sits at Length - 4 rather
                                    ' than Length - 3.
                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    ' The guard needs at least five parts so that Length - 4 is a
                                    ' valid index. "C:\X\T1\" splits into 4 parts and would be
                                    ' skipped with no row and no move.
                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strVendorID As String
                                        ' The owner's ListID is the folder two levels above
                                        ' the bill. For example,
                                        ' "C:\Root\Vendors\V1\Bills\T1\" splits into 7 parts
                                        ' with "V1" at index 3.
                                        strVendorID = strDirs(strDirs.Length - 4)


                                        ' A bill whose vendor differs from the folder it sits
                                        ' under is handed to MoveTheFolderToRightEntity only
                                        ' when objGeminiConfig is set. Either way it is not
                                        ' listed here.
                                        If strVendorID <> objresult.VendorRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                ' MoveTheFolderToRightEntity receives the folder
                                                ' path, the TxnID, the record type and
                                                ' objGeminiConfig. The vendor ListID returned by
                                                ' QBFC is not among its arguments.
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.Bill, Me.objGeminiConfig)
                                            End If
                                            ' Skips both the filter and the row, so a misplaced
                                            ' bill never shows in this vendor's list, whether or
                                            ' not it was moved.
                                            Continue For

                                        End If
                                        ' The filter runs after the owner check, so a
                                        ' misplaced bill is moved even when it would be
                                        ' filtered out. Bills that fail the filter keep their
                                        ' folder and are only hidden.
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.Bill) = False Then
                                            ' Bills rejected by bolwithInFilter are skipped
                                            ' without touching their folder. They show again once
                                            ' the filter lets them through.
                                            Continue For
                                        End If


                                        ' The row is built as reference text, then date, amount
                                        ' due and paid, added in this order as sub-items.
                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            ' A bill with no reference number shows "No Ref", so
                                            ' the first column is never empty.
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            ' ToShortDateString uses the current culture, so the
                                            ' date format follows the user's regional settings.
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.AmountDue Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            ' GetAsString supplies the amount text, and "$" is
                                            ' prefixed without any locale handling.
                                            objCurLItem.SubItems.Add("$" & objresult.AmountDue.GetAsString)
                                        End If

                                        If objresult.IsPaid Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            ' IsPaid is read only after the Nothing test, so the
                                            ' column shows "Yes" or "No" only when QBFC returned
                                            ' the flag.
                                            If objresult.IsPaid.GetValue = True Then
                                                objCurLItem.SubItems.Add("Yes")
                                            Else
                                                objCurLItem.SubItems.Add("No")
                                            End If
                                        End If

                                        ' The tag holds the folder path and TxnID that later
                                        ' actions on this row work from.
                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_VendorBill, Nothing)
                                        ' Rows are appended in response order, which is the order
                                        ' GetDirectories gave the folders. No sort is applied to
                                        ' the list.
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    ' Rows added before the failure stay in the list. The message box shows only
                    ' the exception text.
                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor_VendorPaymentsByCheckFolder Then


                ' Bill payments by check: same batch-query pattern as bills, keyed by TxnID
                ' folder names.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest
                Try

                    Dim objBillPayChkFolders As String()
                    ' Sub-folder names are taken as TxnIDs of bill payments made by check.
                    objBillPayChkFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objBillPayChkFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim i As Integer
                        Dim objBillPayChkQuery As IBillPaymentCheckQuery
                        Dim strCurTxnID As String
                        ' One request per folder keeps response i matched to
                        ' objBillPayChkFolders(i).
                        For i = 0 To objBillPayChkFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objBillPayChkFolders(i))
                            ' Bill payments by check carry the TxnID in ORTxnQuery, while bills
                            ' use ORBillQuery. Each folder still adds exactly one request.
                            objBillPayChkQuery = objReqSet.AppendBillPaymentCheckQueryRq
                            objBillPayChkQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                ' The folder at the same index as the missing response goes to the
                                ' recycle bin, with no label.
                                Me.MoveFolderContentsToRecycleBin(objBillPayChkFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IBillPaymentCheckRetList
                                Dim objresult As IBillPaymentCheckRet

                                ' Detail is cast explicitly here. The payment is then read as the
                                ' first entry of the list.
                                objResponseList = CType(objResponse.Detail, IBillPaymentCheckRetList)

                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    ' Same depth guard as for bills: at least five parts, so that
                                    ' Length - 4 is a valid index.
                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strVendorID As String
                                        ' Payee ListID taken two levels above the payment
                                        ' folder. For example, "...\Vendors\V1\Checks\T1\"
                                        ' gives "V1".
                                        strVendorID = strDirs(strDirs.Length - 4)

                                        ' The owner here is the payee entity, not a vendor
                                        ' reference.
                                        If strVendorID <> objresult.PayeeEntityRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                ' Misplaced payments are handed to
                                                ' MoveTheFolderToRightEntity as BillPaymentCheck
                                                ' records.
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.BillPaymentCheck, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        ' Filter after the owner check, so misplaced payments
                                        ' are moved whatever the filter says.
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.BillPaymentCheck) = False Then
                                            Continue For
                                        End If


                                        Dim objCurLItem As New ListViewItem
                                        ' The first column shows the bank account name, and is
                                        ' blank when there is none.
                                        If objresult.BankAccountRef Is Nothing Then
                                            objCurLItem.Text = ""
                                        Else
                                            ' The bank account's full name fills the first column.
                                            ' There is no reference-number column for these
                                            ' payments.
                                            objCurLItem.Text = objresult.BankAccountRef.FullName.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.Amount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            ' Three columns in all: account, date and amount.
                                            ' There is no paid column, which bills have.
                                            objCurLItem.SubItems.Add("$" & objresult.Amount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_VendorPaymentByCheck, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)

                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    ' Rows added before the failure stay in the list.
                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor_VendorPaymentsByCreditCardFolder Then

                ' Bill payments by credit card: same pattern as the check payments above, with
                ' the credit-card payment query.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest
                Try

                    Dim objBillPayChkFolders As String()
                    ' objBillPayChkFolders here holds the credit-card payment folders of this
                    ' node, one per payment TxnID.
                    objBillPayChkFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objBillPayChkFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim i As Integer
                        Dim objBillPayCreditCardQuery As IBillPaymentCreditCardQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so response i matches
                        ' objBillPayChkFolders(i).
                        For i = 0 To objBillPayChkFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objBillPayChkFolders(i))
                            ' Credit-card bill payments are queried with their own request type.
                            ' Only the query, the result type and the record type differ from the
                            ' check branch.
                            objBillPayCreditCardQuery = objReqSet.AppendBillPaymentCreditCardQueryRq
                            objBillPayCreditCardQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objBillPayChkFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IBillPaymentCreditCardRetList
                                Dim objresult As IBillPaymentCreditCardRet

                                ' Detail converts implicitly to the credit-card payment list. Its
                                ' first entry is the payment for the single TxnID asked for.
                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strVendorID As String
                                        ' The payee ListID sits two levels above the payment
                                        ' folder, as in the check-payment branch.
                                        strVendorID = strDirs(strDirs.Length - 4)

                                        ' Compared against PayeeEntityRef, the same owner field
                                        ' that check payments use.
                                        If strVendorID <> objresult.PayeeEntityRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.BillPaymentCreditCard, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        ' The filter runs only for payments that already sit under
                                        ' their payee.
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.BillPaymentCreditCard) = False Then
                                            Continue For
                                        End If


                                        Dim objCurLItem As New ListViewItem
                                        ' The first column shows the credit-card account name,
                                        ' and is blank when there is none.
                                        If objresult.CreditCardAccountRef Is Nothing Then
                                            objCurLItem.Text = ""
                                        Else
                                            ' The full name of the credit-card account fills the
                                            ' first column.
                                            objCurLItem.Text = objresult.CreditCardAccountRef.FullName.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.Amount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.Amount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_VendorPaymentByCreditCard, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)

                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    ' Rows built before the failure stay in the list.
                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor_VendorCreditsFolder Then
                ' Vendor credits: one TxnID-named sub-folder per credit, batch-queried and
                ' checked against the owning vendor.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest
                Try

                    Dim objVendorCreditFolders As String()
                    ' Each sub-folder name is taken as a vendor credit TxnID.
                    objVendorCreditFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objVendorCreditFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim i As Integer
                        Dim objTxnQuery As IVendorCreditQuery
                        Dim strCurTxnID As String
                        ' One request per folder keeps the recycle-bin move aligned with
                        ' objVendorCreditFolders(i).
                        For i = 0 To objVendorCreditFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objVendorCreditFolders(i))
                            objTxnQuery = objReqSet.AppendVendorCreditQueryRq
                            ' Vendor credits use ORTxnQuery with one TxnID per request.
                            objTxnQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objVendorCreditFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IVendorCreditRetList
                                Dim objresult As IVendorCreditRet

                                objResponseList = objResponse.Detail
                                ' The first credit of the list. One TxnID per query means at most
                                ' one is expected.
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strVendorID As String
                                        ' The vendor ListID is two levels above the credit
                                        ' folder.
                                        strVendorID = strDirs(strDirs.Length - 4)

                                        ' Compared against VendorRef, as for bills.
                                        If strVendorID <> objresult.VendorRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.VendorCredit, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.VendorCredit) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem

                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            ' The reference number is the row text, or "No Ref"
                                            ' when absent.
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' The amount column shows the credit's open amount,
                                        ' not its total.
                                        If objresult.OpenAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.OpenAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_VendorCredit, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor_PurchaseOrdersFolder Then
                ' Purchase orders: same pattern, except that orders with no vendor reference
                ' are listed without an owner check.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest
                Try

                    Dim objPurchaseOrderFolders As String()
                    ' Each sub-folder name is taken as a purchase order TxnID.
                    objPurchaseOrderFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objPurchaseOrderFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim i As Integer
                        Dim objTxnQuery As IPurchaseOrderQuery
                        Dim strCurTxnID As String
                        For i = 0 To objPurchaseOrderFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objPurchaseOrderFolders(i))
                            objTxnQuery = objReqSet.AppendPurchaseOrderQueryRq
                            ' Purchase orders carry the TxnID in ORTxnQuery.
                            objTxnQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objPurchaseOrderFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IPurchaseOrderRetList
                                Dim objresult As IPurchaseOrderRet

                                objResponseList = objResponse.Detail
                                ' The first order of the list, for the single TxnID asked for.
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strVendorID As String

                                        ' Without this branch, reading VendorRef.ListID below
                                        ' would fail for an order with no vendor reference.
                                        If objresult.VendorRef Is Nothing Then

                                            'This could be a template. Template has no VendorRef. QBFC4 does not support this field in the query so far. Will need to solve this unqiueness problem if templates are included with the feature addition in future.

                                            If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.PurchaseOrder) = False Then
                                                ' A no-vendor order that fails the filter is
                                                ' skipped, like any other.
                                                Continue For
                                            Else
                                                ' Same three columns as vendor-owned orders:
                                                ' reference, date and total.
                                                Dim objTemplateLItem As New ListViewItem
                                                If objresult.RefNumber Is Nothing Then
                                                    objTemplateLItem.Text = "No Ref"
                                                Else
                                                    objTemplateLItem.Text = objresult.RefNumber.GetValue
                                                End If

                                                If objresult.TxnDate Is Nothing Then
                                                    objTemplateLItem.SubItems.Add("N/A")
                                                Else
                                                    objTemplateLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                                End If

                                                If objresult.TotalAmount Is Nothing Then
                                                    objTemplateLItem.SubItems.Add("N/A")
                                                Else
                                                    objTemplateLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                                End If

                                                ' Tagged Vendor_PurchaseOrder, the same type as
                                                ' vendor-owned orders, so a row's type alone does
                                                ' not show whether the order had a vendor.
                                                objTemplateLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_PurchaseOrder, Nothing)
                                                Me.lvw_QBRecord.Items.Add(objTemplateLItem)
                                                ' The no-vendor path always ends the pass here, so
                                                ' strVendorID, which is only set in the Else, is
                                                ' never compared while unset.
                                                Continue For
                                            End If

                                        Else
                                            ' The vendor ListID is two levels above the order
                                            ' folder.
                                            strVendorID = strDirs(strDirs.Length - 4)
                                        End If

                                        ' Reached only when VendorRef is present.
                                        If strVendorID <> objresult.VendorRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.PurchaseOrder, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        ' The filter runs after the owner check, as in the bills
                                        ' branch, so only orders under their own vendor reach it.
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.PurchaseOrder) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' TotalAmount is the order total. Orders have no paid
                                        ' column.
                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_PurchaseOrder, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Vendor_InventoryItemReceiptsFolder Then

                ' Item receipts: same pattern, keyed by TxnID and checked against the
                ' receipt's vendor.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest
                Try

                    Dim objItemReceiptFolders As String()
                    ' Each sub-folder name is taken as an item receipt TxnID.
                    objItemReceiptFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objItemReceiptFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim i As Integer
                        Dim objTxnQuery As IItemReceiptQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objItemReceiptFolders(i) matches response
                        ' i.
                        For i = 0 To objItemReceiptFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objItemReceiptFolders(i))
                            objTxnQuery = objReqSet.AppendItemReceiptQueryRq
                            ' Item receipts carry the TxnID in ORTxnQuery.
                            objTxnQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objItemReceiptFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IItemReceiptRetList
                                Dim objresult As IItemReceiptRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strVendorID As String
                                        ' The vendor ListID is two levels above the receipt
                                        ' folder.
                                        strVendorID = strDirs(strDirs.Length - 4)

                                        ' Compared against the receipt's VendorRef.
                                        If strVendorID <> objresult.VendorRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.ItemReceipt, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.ItemReceipt) = False Then
                                            Continue For
                                        End If


                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' TotalAmount fills the amount column for receipts.
                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Vendor_InventoryItemReceipt, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomersFolder Then

                ' The unspecified folder is typed as Customer so it expands like a customer,
                ' and is kept out of the ListID query below.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_UNSPECIFIED_FOLDER & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_UNSPECIFIED_FOLDER)
                    ' Typed Customer, so the unspecified folder expands through the Customer
                    ' branch, which also looks for job sub-folders under it.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_UNSPECIFIED_FOLDER & "\", False, RecordNodeType.Customer)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                    If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                        objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                    End If
                End If

                ' Repaints the tree now, so the node just added is drawn before the blocking
                ' accounting calls.
                Me.Update()

                ' Customers folder: each sub-folder is named by a customer ListID. The flow
                ' matches the vendors branch: missing customers go to the recycle bin and the
                ' rest become nodes sorted by full name.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest
                Try
                    Dim objCustomerFolders As String()
                    Dim i As Integer
                    objCustomerFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objCustomerFolders.Length > 0 Then
                        ' Opened only when the folder has sub-folders. If the only one is the
                        ' unspecified folder, a session still opens and a request set with no
                        ' requests is sent.
                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop

                        For i = 0 To objCustomerFolders.Length - 1

                            Dim strCustomerName As String
                            strCustomerName = objCustomerFolders(i)

                            ' The trailing separator keeps the folder name at Length - 2 after
                            ' Split, as in the vendors branch.
                            If strCustomerName.EndsWith("\") = False Then
                                strCustomerName = strCustomerName & "\"
                            End If

                            'C:\\Company1\\Customer1\\
                            Dim strDirs As String()
                            ' Splits on both separators. For example, "C:\Root\Customers\C1\"
                            ' gives 5 parts with "C1" at index 3.
                            strDirs = strCustomerName.Split("\"c, "/"c)

                            If strDirs.Length > 1 Then

                                Dim strName As String

                                strName = strDirs(strDirs.Length - 2)

                                ' The test ignores letter case, so the unspecified folder is left
                                ' out of the query whatever its case on disk.
                                If strName.ToLower <> TurboFolderHelper.STR_UNSPECIFIED_FOLDER.ToLower Then
                                    Dim objJobQuery As ICustomerQuery
                                    ' One customer query per ListID folder, so request i holds
                                    ' exactly one ListID for the 500 handling below.
                                    objJobQuery = objReqSet.AppendCustomerQueryRq
                                    ' The folder name must be the customer's ListID.
                                    objJobQuery.ORCustomerListQuery.ListIDList.Add(strName)
                                End If

                            End If

                        Next

                        Dim objResponseSet As IMsgSetResponse
                        ' One round trip. Responses come back in request order, which the 500
                        ' handling relies on when it reads request i.
                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        ' Nodes are collected here first and added only after all responses are
                        ' read, so the tree shows customers sorted by full name.
                        Dim objSortedLst As New Collections.SortedList
                        Dim objResponse As IResponse

                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Dim strCustomerListID As String
                                ' Same as for vendors: the unspecified folder gets no request,
                                ' so the ListID comes from request i, not from
                                ' objCustomerFolders(i).
                                strCustomerListID = CType(objReqSet.RequestList.GetAt(i).Detail, ICustomerQuery).ORCustomerListQuery.ListIDList.GetAt(0)
                                ' Labelled "CustomerJob " plus the ListID. The path has no
                                ' trailing separator.
                                Me.MoveFolderContentsToRecycleBinAsAFolder(objCurTFViewTreeNodeTag.FullPath & strCustomerListID, "CustomerJob " & strCustomerListID)
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ICustomerRetList
                                Dim objResult As ICustomerRet
                                ' Cast to the customer list. The first entry is the record for the
                                ' single ListID asked for.
                                objResponseList = CType(objResponse.Detail, ICustomerRetList)
                                objResult = objResponseList.GetAt(0)
                                ' The path is rebuilt from the returned ListID, and a node is
                                ' added only if that folder exists.
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objResult.ListID.GetValue & "\"
                                If System.IO.Directory.Exists(strCurrentActFolderPath) = True Then
                                    ' Keyed by FullName. A duplicate full name makes Add throw
                                    ' and the catch shows the message instead of the customer
                                    ' nodes.
                                    objSortedLst.Add(objResult.FullName.GetValue, New TFViewTreeNodeTag(strCurrentActFolderPath, False, RecordNodeType.Customer))
                                End If

                            End If
                        Next

                        For i = 0 To objSortedLst.Count - 1
                            Dim objTFViewTreeNodeTag As TFViewTreeNodeTag = objSortedLst.GetByIndex(i)

                            Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                            ' The node text is the FullName key, not the folder name. The tag
                            ' keeps the ListID path.
                            objCurGenericFolder = New System.Windows.Forms.TreeNode(objSortedLst.GetKey(i))
                            objCurGenericFolder.Tag = objTFViewTreeNodeTag
                            objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                            If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                                objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    ' Nodes added before the failure, such as the unspecified one, stay in the
                    ' tree.
                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Customer Or objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Customer_Job Then

                ' Shared by customers and jobs: only transaction folders that exist get a
                ' node, and none gets a placeholder because they fill the record list.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_CUSTOMER_ESTIMATES & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    ' Six fixed transaction folders are offered in a set order. Each gets a node
                    ' only when its folder exists on disk.
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMER_ESTIMATES)
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMER_ESTIMATES & "\", False, RecordNodeType.CustomerJob_EstimatesFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_CUSTOMER_SALES_ORDERS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMER_SALES_ORDERS)
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMER_SALES_ORDERS & "\", False, RecordNodeType.CustomerJob_SalesOrdersFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_CUSTOMER_INVOICES & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMER_INVOICES)
                    ' CustomerJob_InvoicesFolder routes this node to the invoices branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMER_INVOICES & "\", False, RecordNodeType.CustomerJob_InvoicesFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_CUSTOMER_SALES_RECEIPTS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMER_SALES_RECEIPTS)
                    ' CustomerJob_SalesReceiptsFolder routes this node to the sales receipt
                    ' branch, which also lists receipts with no customer reference.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMER_SALES_RECEIPTS & "\", False, RecordNodeType.CustomerJob_SalesReceiptsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_CUSTOMER_RECEIVE_PAYMENTS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMER_RECEIVE_PAYMENTS)
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMER_RECEIVE_PAYMENTS & "\", False, RecordNodeType.CustomerJob_ReceivePaymentsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_CUSTOMER_CREDIT_MEMOS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_CUSTOMER_CREDIT_MEMOS)
                    ' CustomerJob_CreditMemosFolder routes this node to the credit memo branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_CUSTOMER_CREDIT_MEMOS & "\", False, RecordNodeType.CustomerJob_CreditMemosFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

                ' Repaints so the transaction folder nodes show before the job lookup blocks.
                Me.Update()

                ' Declared outside the If so the catch below can see it. It stays False when
                ' this node is a job, and then no session is opened in this branch.
                Dim bolSessionBegun As Boolean = False
                ' Only a customer node reads job sub-folders. A Customer_Job node gets the
                ' same transaction folders above but never nested jobs.
                If objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Customer Then

                    ' Declared inside the If, so the catch below can see it. It stays Nothing when
                    ' GetDirectories fails, and then no EndSession is attempted.
                    Dim objReqSet As IMsgSetRequest
                    Try

                        Dim objJobFolders As String()
                        Dim i As Integer
                        ' This listing includes the six transaction folders as well as the job
                        ' folders. The loop below tells them apart by name.
                        objJobFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)

                        If objJobFolders.Length > 0 Then

                            ' Opened whenever the customer folder has any sub-folder, even if all
                            ' of them are transaction folders and no request gets appended.
                            qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                            objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                            bolSessionBegun = True
                            ' Starts empty, so request indexes begin at zero and pair up as 2k and
                            ' 2k+1.
                            objReqSet.ClearRequests()

                            ' Continue-on-error is used here, unlike the other branches,
                            ' because the requests go in pairs. A missing record in one pair
                            ' must not stop the later pairs from being answered. Each pair's
                            ' status is then checked on its own in the loop below.
                            objReqSet.Attributes.OnError = ENRqOnError.roeContinue

                            ' Holds the current sub-folder's own name, which is queried as a
                            ' ListID.
                            Dim strCustomerListID As String
                            Dim strJobListID As String
                            ' Every sub-folder is visited, but only names that match none of the
                            ' transaction folders add requests, two each.
                            For i = 0 To objJobFolders.Length - 1

                                ' Every other sub-folder name is taken as the ListID of a job
                                ' under this customer.
                                strCustomerListID = FileManager.GetFolderName(objJobFolders(i))

                                ' Sub-folders named like one of the six transaction folders
                                ' are the fixed children added above, not ListIDs, so they get
                                ' no query. The comparison is case-insensitive.
                                If strCustomerListID.ToLower <> TurboFolderHelper.STR_CUSTOMER_ESTIMATES.ToLower _
                                And strCustomerListID.ToLower <> TurboFolderHelper.STR_CUSTOMER_SALES_ORDERS.ToLower _
                                And strCustomerListID.ToLower <> TurboFolderHelper.STR_CUSTOMER_INVOICES.ToLower _
                                And strCustomerListID.ToLower <> TurboFolderHelper.STR_CUSTOMER_SALES_RECEIPTS.ToLower _
                                And strCustomerListID.ToLower <> TurboFolderHelper.STR_CUSTOMER_RECEIVE_PAYMENTS.ToLower _
                                And strCustomerListID.ToLower <> TurboFolderHelper.STR_CUSTOMER_CREDIT_MEMOS.ToLower Then

                                    ' This is the name of the current folder, i.e. the ListID
                                    ' this customer node stands for. It is the same on every
                                    ' pass and is queried again for each job folder, so that
                                    ' every pair of responses holds everything needed to check
                                    ' that one job.
                                    strJobListID = FileManager.GetFolderName(objCurTFViewTreeNodeTag.FullPath)

                                    'Value Integrity error detected. Throw a mass customers querying to the requestion and ignore the error result.
                                    objReqSet.AppendCustomerQueryRq.ORCustomerListQuery.ListIDList.Add(strCustomerListID)
                                    ' Each job sub-folder adds two requests: first its own
                                    ' folder name as a ListID, then the ListID named by this
                                    ' customer folder. Response 2k is then the sub-folder's
                                    ' record and 2k+1 this customer's record. For example,
                                    ' three job folders give six requests and responses 0 to
                                    ' 5.
                                    objReqSet.AppendCustomerQueryRq.ORCustomerListQuery.ListIDList.Add(strJobListID)

                                End If

                            Next

                            Dim objResponseSet As IMsgSetResponse
                            'RESPONSE - customer query & job1 query & customer query & job 2 query ...

                            objResponseSet = qbSessionManager.DoRequests(objReqSet)
                            ' The session is closed right after the round trip, so the folder
                            ' moves and node building below run with no session open.
                            qbSessionManager.EndSession()

                            If objResponseSet.ResponseList Is Nothing Then Exit Sub

                            Dim objSortedLst As New Collections.SortedList
                            Dim objResponse As IResponse
                            Dim objResult As ICustomerRet
                            For i = 0 To objResponseSet.ResponseList.Count - 1
                                ' Read for every index, including odd ones that the next line
                                ' skips.
                                objResponse = objResponseSet.ResponseList.GetAt(i)

                                'only 1 out of 2 query needed
                                If i Mod 2 <> 0 Then Continue For

                                ' Only even indexes reach this point, so the response here
                                ' always belongs to a job sub-folder. On a 500 or another
                                ' error, i is not advanced and the odd partner is dropped by
                                ' the Mod 2 test on the next pass.
                                If objResponse.StatusCode = 500 Then ' 500 = no record found

                                    Dim strMissingListID As String
                                    ' The missing ListID is read back from the request at the
                                    ' same index. That request holds the job sub-folder's
                                    ' name, so the folder to move is this node's path plus
                                    ' that name.
                                    strMissingListID = CType(objReqSet.RequestList.GetAt(i).Detail, ICustomerQuery).ORCustomerListQuery.ListIDList.GetAt(0)

                                    ' The missing job folder is moved whole, labelled "CustomerJob
                                    ' " plus its ListID. This customer's own folder is left in
                                    ' place.
                                    Me.MoveFolderContentsToRecycleBinAsAFolder(objCurTFViewTreeNodeTag.FullPath & strMissingListID, "CustomerJob " & strMissingListID)

                                ElseIf objResponse.StatusCode <> 0 Then

                                    Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                    ' Returns at the first error status other than 500. With
                                    ' continue-on-error, later pairs have been answered but are
                                    ' not read.
                                    Return

                                Else

                                    ' Even response: the job sub-folder's own record. Its
                                    ' ListID, not the folder name, is used to rebuild the path
                                    ' checked next.
                                    objResult = CType(objResponse.Detail, ICustomerRetList).GetAt(0)

                                    ' Built from the ListID that QBFC returned for the sub-folder,
                                    ' plus a separator. The job counts only when this folder
                                    ' exists.
                                    strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objResult.ListID.GetValue & "\"

                                    If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                        Dim strCustomerName2 As String
                                        ' The job's FullName. The colon split below relies on its
                                        ' colon-joined form.
                                        strCustomerName2 = objResult.FullName.GetValue
                                        Dim strCustomerPart As String
                                        ' Top-level segment of the job's full name. For
                                        ' example, "Smith:Kitchen" gives "Smith", and a full
                                        ' name with no colon is returned whole.
                                        strCustomerPart = strCustomerName2.Split(":")(0)
                                        ' Steps i onto the paired customer response. Together
                                        ' with the loop's own step, the next pass starts on
                                        ' the next even index. When the job folder does not
                                        ' exist this line is not reached and the Mod 2 test
                                        ' skips the partner instead, so the pairing holds on
                                        ' every path.
                                        i = i + 1
                                        Dim objResultjob As ICustomerRet
                                        Dim strJobName As String
                                        ' Reads the odd partner response, which is the record of
                                        ' the ListID named by this customer's own folder.
                                        objResultjob = CType(objResponseSet.ResponseList.GetAt(i).Detail, ICustomerRetList).GetAt(0)
                                        ' The full name of this customer's own record. It is
                                        ' compared whole against the job's top-level segment.
                                        strJobName = objResultjob.FullName.GetValue

                                        ' The job stays here only when the top-level segment
                                        ' of its full name equals the full name of the record
                                        ' this folder stands for. For example, "Smith:Kitchen"
                                        ' under a folder whose record is "Smith" is kept.
                                        ' Under "Jones" it goes to
                                        ' MoveInvalidJobToRightLocation and gets no node.
                                        If strCustomerPart <> strJobName Then
                                            ' MoveInvalidJobToRightLocation receives the job
                                            ' folder path and the job's Name, not its FullName.
                                            MoveInvalidJobToRightLocation(strCurrentActFolderPath, objResult.Name.GetValue)
                                        Else
                                            ' Keyed by GetJobName of the full name, so job nodes
                                            ' are added in that key's sorted order. Two jobs
                                            ' with the same key make Add throw; the catch below
                                            ' then shows its message and none of the job nodes
                                            ' from this batch are added.
                                            objSortedLst.Add(GetJobName(objResult.FullName.GetValue), New TFViewTreeNodeTag(strCurrentActFolderPath, False, RecordNodeType.Customer_Job))
                                        End If

                                    End If

                                End If
                            Next

                            ' Nodes are created only after every pair is checked, so the tree
                            ' shows the kept jobs in sorted key order rather than folder
                            ' order.
                            For i = 0 To objSortedLst.Count - 1
                                'find job folder
                                Dim objCustomerJobTFViewTreeNodeTag As TFViewTreeNodeTag = objSortedLst.GetByIndex(i)

                                'add the customerJob node
                                Dim objCustomerJobFolder As System.Windows.Forms.TreeNode
                                ' The node text is the GetJobName key, not the folder name.
                                objCustomerJobFolder = New System.Windows.Forms.TreeNode(objSortedLst.GetKey(i))
                                objCustomerJobFolder.Tag = objCustomerJobTFViewTreeNodeTag
                                objParentFolderTreeNode.Nodes.Add(objCustomerJobFolder)
                                If CheckIfItHasMoreNode(objCustomerJobFolder.Tag, True, False) Then
                                    objCustomerJobFolder.Nodes.Add(Me.STR_SEARCHING)
                                End If
                            Next


                        End If

                    Catch ex As Exception
                        If Not objReqSet Is Nothing Then
                            If bolSessionBegun Then
                                qbSessionManager.EndSession()
                            End If
                        End If

                        ' A separate caption tells this failure apart from the plain message
                        ' boxes of the other branches.
                        MsgBox(ex.Message, vbInformation, "Fail to add more Customer.Job")

                    End Try

                End If

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomerJob_EstimatesFolder Then

                ' Estimates: one TxnID-named sub-folder per estimate, batch-queried and
                ' checked against the owning customer or job.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objEstimateFolders As String()
                    Dim i As Integer
                    ' Each sub-folder name is taken as an estimate TxnID.
                    objEstimateFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objEstimateFolders.Length > 0 Then
                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True
                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objEstimateQuery As IEstimateQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objEstimateFolders(i) matches response i.
                        For i = 0 To objEstimateFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objEstimateFolders(i))
                            objEstimateQuery = objReqSet.AppendEstimateQueryRq
                            ' Estimates carry the TxnID in ORTxnQuery.
                            objEstimateQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objEstimateFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IEstimateRetList
                                Dim objresult As IEstimateRet

                                objResponseList = objResponse.Detail
                                ' The first estimate of the list, for the single TxnID asked for.
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strCustomerID As String
                                        ' The customer or job ListID is two levels above the
                                        ' estimate folder. For example,
                                        ' "...\Customers\C1\J1\Estimates\T1\" gives "J1".
                                        strCustomerID = strDirs(strDirs.Length - 4)


                                        ' An estimate now owned by another customer or job is
                                        ' moved only when objGeminiConfig is set, and is never
                                        ' listed here.
                                        If strCustomerID <> objresult.CustomerRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.Estimate, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        ' The filter applies only to estimates that already
                                        ' sit under their owner.
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.Estimate) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' TotalAmount fills the amount column for estimates.
                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_Estimate, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomerJob_SalesOrdersFolder Then
                ' Sales orders: same pattern. The TxnID goes into ORTxnNoAccountQuery, the
                ' form this query takes.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objSalesOrderFolders As String()
                    Dim i As Integer
                    objSalesOrderFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objSalesOrderFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objSalesOrderQuery As ISalesOrderQuery
                        Dim strCurTxnID As String

                        ' One request per folder keeps objSalesOrderFolders(i) aligned with
                        ' response i.
                        For i = 0 To objSalesOrderFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objSalesOrderFolders(i))
                            objSalesOrderQuery = objReqSet.AppendSalesOrderQueryRq
                            objSalesOrderQuery.ORTxnNoAccountQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objSalesOrderFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ISalesOrderRetList
                                Dim objresult As ISalesOrderRet

                                objResponseList = objResponse.Detail
                                ' The first sales order of the list. There is one TxnID per query.
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strCustomerID As String
                                        ' The owner ListID is two levels above the order
                                        ' folder.
                                        strCustomerID = strDirs(strDirs.Length - 4)


                                        ' Compared against CustomerRef, the customer or job named
                                        ' on the order.
                                        If strCustomerID <> objresult.CustomerRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.SalesOrder, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.SalesOrder) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_SalesOrder, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomerJob_InvoicesFolder Then
                ' Invoices: same pattern, with a paid column added to the row.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objInvoiceFolders As String()
                    Dim i As Integer
                    objInvoiceFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objInvoiceFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objInvoiceQuery As IInvoiceQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objInvoiceFolders(i) matches response i.
                        For i = 0 To objInvoiceFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objInvoiceFolders(i))
                            objInvoiceQuery = objReqSet.AppendInvoiceQueryRq
                            ' Invoices carry the TxnID in ORInvoiceQuery.
                            objInvoiceQuery.ORInvoiceQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objInvoiceFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IInvoiceRetList
                                Dim objresult As IInvoiceRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strCustomerID As String
                                        ' The owner ListID is two levels above the invoice
                                        ' folder.
                                        strCustomerID = strDirs(strDirs.Length - 4)


                                        If strCustomerID <> objresult.CustomerRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.Invoice, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.Invoice) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If


                                        ' The amount column shows the invoice's Subtotal.
                                        If objresult.Subtotal Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.Subtotal.GetAsString)
                                        End If

                                        ' A missing paid flag shows "N/A" rather than "No", so
                                        ' unknown is not read as unpaid.
                                        If objresult.IsPaid Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            If objresult.IsPaid.GetValue = True Then
                                                objCurLItem.SubItems.Add("Yes")
                                            Else
                                                objCurLItem.SubItems.Add("No")
                                            End If
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_Invoice, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomerJob_SalesReceiptsFolder Then
                ' Sales receipts: same pattern, except that receipts with no customer
                ' reference are listed without an owner check.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objSalesReceiptFolders As String()
                    Dim i As Integer
                    objSalesReceiptFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objSalesReceiptFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objSalesReceiptQuery As ISalesReceiptQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objSalesReceiptFolders(i) matches
                        ' response i.
                        For i = 0 To objSalesReceiptFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objSalesReceiptFolders(i))
                            objSalesReceiptQuery = objReqSet.AppendSalesReceiptQueryRq
                            ' Sales receipts carry the TxnID in ORTxnQuery.
                            objSalesReceiptQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objSalesReceiptFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ISalesReceiptRetList
                                Dim objresult As ISalesReceiptRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file
                                        Dim strCustomerID As String

                                        ' Without this branch, reading CustomerRef.ListID
                                        ' below would fail for a receipt with no customer
                                        ' reference.
                                        If objresult.CustomerRef Is Nothing Then

                                            'This could be a template. Template has no CustomerRef. QBFC4 does not support this field in the query so far. Will need to solve this unqiueness problem if templates are included with the feature addition in future.

                                            If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.SalesReceipt) = False Then
                                                Continue For
                                            Else
                                                Dim objTemplateLItem As New ListViewItem
                                                If objresult.RefNumber Is Nothing Then
                                                    objTemplateLItem.Text = "No Ref"
                                                Else
                                                    objTemplateLItem.Text = objresult.RefNumber.GetValue
                                                End If

                                                If objresult.TxnDate Is Nothing Then
                                                    objTemplateLItem.SubItems.Add("N/A")
                                                Else
                                                    objTemplateLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                                End If

                                                If objresult.TotalAmount Is Nothing Then
                                                    objTemplateLItem.SubItems.Add("N/A")
                                                Else
                                                    objTemplateLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                                End If

                                                ' Tagged CustomerJob_SalesReceipt, the same type as
                                                ' customer-owned receipts.
                                                objTemplateLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_SalesReceipt, Nothing)
                                                Me.lvw_QBRecord.Items.Add(objTemplateLItem)
                                                ' The no-customer path always ends the pass here, so
                                                ' strCustomerID, which is only set in the Else, is
                                                ' never compared while unset.
                                                Continue For
                                            End If

                                        Else
                                            ' The owner ListID is two levels above the receipt
                                            ' folder.
                                            strCustomerID = strDirs(strDirs.Length - 4)
                                        End If


                                        ' Reached only when CustomerRef is set. The no-customer
                                        ' path has already ended its pass above.
                                        If strCustomerID <> objresult.CustomerRef.ListID.GetValue Then

                                            ' This call runs whether or not objGeminiConfig is
                                            ' set, and objGeminiConfig is passed as it is.
                                            MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.SalesReceipt, Me.objGeminiConfig)
                                            Continue For
                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.SalesReceipt) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_SalesReceipt, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)

                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomerJob_ReceivePaymentsFolder Then
                ' Received payments: same pattern, keyed by TxnID and checked against the
                ' paying customer or job.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objReceivePaymentFolders As String()
                    Dim i As Integer
                    objReceivePaymentFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objReceivePaymentFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objReceivePaymentQuery As IReceivePaymentQuery
                        Dim strCurTxnID As String
                        ' One request per folder keeps objReceivePaymentFolders(i) aligned
                        ' with response i.
                        For i = 0 To objReceivePaymentFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objReceivePaymentFolders(i))
                            objReceivePaymentQuery = objReqSet.AppendReceivePaymentQueryRq
                            ' Received payments carry the TxnID in ORTxnQuery.
                            objReceivePaymentQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objReceivePaymentFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IReceivePaymentRetList
                                Dim objresult As IReceivePaymentRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strCustomerID As String
                                        ' The owner ListID is two levels above the payment
                                        ' folder.
                                        strCustomerID = strDirs(strDirs.Length - 4)


                                        ' Compared against CustomerRef, the paying customer or
                                        ' job.
                                        If strCustomerID <> objresult.CustomerRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.ReceivePayment, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.ReceivePayment) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' TotalAmount is the payment amount shown in the third
                                        ' column.
                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_ReceivePayment, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CustomerJob_CreditMemosFolder Then
                ' Credit memos: same pattern, keyed by TxnID and checked against the customer
                ' or job.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objCreditMemoFolders As String()
                    Dim i As Integer
                    objCreditMemoFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objCreditMemoFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objCreditMemoQuery As ICreditMemoQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objCreditMemoFolders(i) matches response
                        ' i.
                        For i = 0 To objCreditMemoFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objCreditMemoFolders(i))
                            objCreditMemoQuery = objReqSet.AppendCreditMemoQueryRq
                            ' Credit memos carry the TxnID in ORTxnQuery.
                            objCreditMemoQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objCreditMemoFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ICreditMemoRetList
                                Dim objresult As ICreditMemoRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    Dim strDirs As String()

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        Dim strCustomerID As String
                                        ' The owner ListID is two levels above the memo
                                        ' folder.
                                        strCustomerID = strDirs(strDirs.Length - 4)

                                        ' Compared against CustomerRef, as in the other customer
                                        ' transaction branches.
                                        If strCustomerID <> objresult.CustomerRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.CreditMemo, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.CreditMemo) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' TotalAmount fills the amount column for credit memos.
                                        If objresult.TotalAmount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.TotalAmount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.CustomerJob_CreditMemo, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.EmployeesFolder Then
                ' Employees: each sub-folder is named by an employee ListID. Employees that
                ' exist are listed with name and phone, and missing ones go to the recycle
                ' bin.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objEmployeeFolders As String()
                    Dim i As Integer
                    objEmployeeFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objEmployeeFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objEmployeeFolders.Length - 1
                            ' Holds the full folder path. Its last segment is the employee ListID
                            ' queried below.
                            strCurTxnID = objEmployeeFolders(i)

                            If Not strCurTxnID.EndsWith("\") Then
                                ' The separator is added so that the name sits at Length - 2. For
                                ' example, "C:\Root\Employees\E1" becomes "C:\Root\Employees\E1\",
                                ' with "E1" at index 3.
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strEmpName As String

                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true once the separator is added, so every folder adds
                            ' one request and objEmployeeFolders(i) matches response i.
                            If strDirs.Length > 1 Then
                                strEmpName = strDirs(strDirs.Length - 2)

                                Dim obJListQuery As IEmployeeQuery
                                obJListQuery = objReqSet.AppendEmployeeQueryRq
                                ' Employees take the ListID through ORListQuery.
                                obJListQuery.ORListQuery.ListIDList.Add(strEmpName)
                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                ' Moved with MoveFolderContentsToRecycleBin and no label. The
                                ' vendor and customer lists use the AsAFolder variant.
                                Me.MoveFolderContentsToRecycleBin(objEmployeeFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IEmployeeRetList
                                Dim objresult As IEmployeeRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ListID.GetValue & "\"

                                ' Listed only if a folder named by the returned ListID exists.
                                ' No filter and no owner check apply to employees.
                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then

                                    ' Name is the row text, and Phone is the single sub-item.
                                    Dim objCurLItem As New ListViewItem(objresult.Name.GetValue)
                                    If objresult.Phone Is Nothing Then
                                        objCurLItem.SubItems.Add("N/A")
                                    Else
                                        objCurLItem.SubItems.Add(objresult.Phone.GetValue)
                                    End If

                                    ' The tag's second value is the ListID, not a TxnID.
                                    objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ListID.GetValue, RecordNodeType.Employee, Nothing)
                                    Me.lvw_QBRecord.Items.Add(objCurLItem)
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.CompanyFolder Then

                ' Company folder: only list folders that exist get a node, and each fills the
                ' record list rather than adding children.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMPANY_CHART_OF_ACCOUNTS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_COMPANY_CHART_OF_ACCOUNTS)
                    ' Company_Chart_of_AccountsFolder routes this node to the branch that lists
                    ' accounts with type and balance.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMPANY_CHART_OF_ACCOUNTS & "\", False, RecordNodeType.Company_Chart_of_AccountsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMAPNY_JOURNAL_ENTRIES & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_COMAPNY_JOURNAL_ENTRIES)
                    ' Company_JournalEntriesFolder routes this node to the journal entry branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMAPNY_JOURNAL_ENTRIES & "\", False, RecordNodeType.Company_JournalEntriesFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMAPNY_LIST_OF_ITEMS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_COMAPNY_LIST_OF_ITEMS)
                    ' Company_List_of_ItemsFolder routes this node to the item branch, which
                    ' labels each item kind.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMAPNY_LIST_OF_ITEMS & "\", False, RecordNodeType.Company_List_of_ItemsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMAPNY_OTHER_NAMES & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_COMAPNY_OTHER_NAMES)
                    ' Company_OtherNamesFolder routes this node to the other-names branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_COMAPNY_OTHER_NAMES & "\", False, RecordNodeType.Company_OtherNamesFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_INVENTORY_ADJUSTMENTS & "\") = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_INVENTORY_ADJUSTMENTS)
                    ' Company_InventoryAdjustmentsFolder routes this node to the inventory
                    ' adjustment branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_INVENTORY_ADJUSTMENTS & "\", False, RecordNodeType.Company_InventoryAdjustmentsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Company_Chart_of_AccountsFolder Then
                ' Chart of accounts: each sub-folder is named by an account ListID, and every
                ' account found is listed with type and balance.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objChartOfAccountFolders As String()
                    Dim i As Integer
                    objChartOfAccountFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objChartOfAccountFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objChartOfAccountFolders.Length - 1
                            ' Path of one sub-folder. Its last segment is an account ListID.
                            strCurTxnID = objChartOfAccountFolders(i)

                            If Not strCurTxnID.EndsWith("\") Then
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strListIDCache As String


                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true after the separator is added, so one request per
                            ' folder keeps objChartOfAccountFolders(i) aligned with response
                            ' i.
                            If strDirs.Length > 1 Then

                                ' The last segment before the empty part, for example "A1" from
                                ' "...\A1\".
                                strListIDCache = strDirs(strDirs.Length - 2)

                                Dim objAccQuery As IAccountQuery
                                objAccQuery = objReqSet.AppendAccountQueryRq
                                ' Accounts are queried by ListID through ORAccountListQuery.
                                objAccQuery.ORAccountListQuery.ListIDList.Add(strListIDCache)
                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objChartOfAccountFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IAccountRetList
                                Dim objresult As IAccountRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ListID.GetValue & "\"

                                ' Accounts have no owner and no filter; the folder's existence
                                ' is the only condition for a row.
                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                    ' The account name is the row text. Type and balance follow as
                                    ' sub-items.
                                    Dim objcurItem As New ListViewItem(objresult.Name.GetValue)

                                    If objresult.AccountType Is Nothing Then
                                        objcurItem.SubItems.Add("N/A")
                                    Else
                                        ' GetAsString gives the account type as text rather than
                                        ' its enum value.
                                        objcurItem.SubItems.Add(objresult.AccountType.GetAsString)
                                    End If

                                    If objresult.Balance Is Nothing Then
                                        objcurItem.SubItems.Add("N/A")
                                    Else
                                        ' The balance is shown with "$" in front. A negative
                                        ' balance keeps its sign after the "$".
                                        objcurItem.SubItems.Add("$" & objresult.Balance.GetAsString)
                                    End If

                                    objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ListID.GetValue, RecordNodeType.Company_Chart_of_Account, Nothing)
                                    Me.lvw_QBRecord.Items.Add(objcurItem)
                                End If
                            End If

                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Company_JournalEntriesFolder Then
                ' Journal entries: each sub-folder is named by a TxnID. Entries are listed
                ' with the total of their credit lines as the amount.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objJournalEntryFolders As String()
                    Dim i As Integer
                    objJournalEntryFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objJournalEntryFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objJournalEntryFolders.Length - 1
                            strCurTxnID = objJournalEntryFolders(i)

                            If Not strCurTxnID.EndsWith("\") Then
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strListIDCache As String


                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true after the separator is added, so
                            ' objJournalEntryFolders(i) matches response i.
                            If strDirs.Length > 1 Then

                                ' The last segment of the folder path, taken as the journal
                                ' entry's TxnID.
                                strListIDCache = strDirs(strDirs.Length - 2)

                                Dim objJournalQuery As IJournalEntryQuery
                                objJournalQuery = objReqSet.AppendJournalEntryQueryRq
                                objJournalQuery.ORTxnQuery.TxnIDList.Add(strListIDCache)
                                ' Without line items the line list would not be returned, and
                                ' the amount column would show "N/A".
                                objJournalQuery.IncludeLineItems.SetValue(True)
                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objJournalEntryFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else

                                Dim objResponseList As IJournalEntryRetList
                                Dim objresult As IJournalEntryRet
                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then

                                    ' Journal entries sit directly under the company list
                                    ' folder with no owning record, so only the filter decides
                                    ' whether they are listed.
                                    If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.JournalEntry) = True Then
                                        ' Created only for entries that pass the filter.
                                        Dim objcurItem As New ListViewItem

                                        If objresult.RefNumber Is Nothing Then
                                            objcurItem.Text = "No Ref"
                                        Else
                                            objcurItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objcurItem.SubItems.Add("N/A")
                                        Else
                                            objcurItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        ' A missing line list shows "N/A". An empty list sums to
                                        ' zero and shows "$0".
                                        If objresult.ORJournalLineList Is Nothing Then
                                            objcurItem.SubItems.Add("N/A")
                                        Else
                                            ' In a balanced entry the credit lines total the
                                            ' same as the debit lines, so the credit sum stands
                                            ' for the entry's amount.
                                            Dim decCreditSum As Double = 0.0
                                            ' Decimal keeps the number of places it parsed, so
                                            ' whole sums print without cents. Credit lines of 100
                                            ' and 50 show "$150", not "$150.00".
                                            Dim objrounded As Decimal
                                            ' j walks every line of the entry, debit and credit
                                            ' alike.
                                            For j As Integer = 0 To objresult.ORJournalLineList.Count - 1
                                                ' ortype says which member of the line is set.
                                                ' JournalCreditLine is read only for credit lines,
                                                ' and debit lines are skipped.
                                                If objresult.ORJournalLineList.GetAt(j).ortype = ENORJournalLine.orjlJournalCreditLine Then
                                                    ' Debit lines never reach this addition.
                                                    decCreditSum += objresult.ORJournalLineList.GetAt(j).JournalCreditLine.Amount.GetValue
                                                End If
                                            Next
                                            ' The Double sum can carry a small binary remainder,
                                            ' so it is rounded to cents for display. For
                                            ' example, credit lines of 100.10 and 50.05 show as
                                            ' 150.15.
                                            objrounded = Math.Round(Decimal.Parse(decCreditSum), 2)
                                            ' Math.Round rounds half to even, so a sum of 150.125
                                            ' shows as $150.12 and 150.135 as $150.14. Both the
                                            ' Double-to-String step and Decimal.Parse use the
                                            ' current culture.
                                            objcurItem.SubItems.Add("$" & objrounded.ToString())
                                        End If

                                        objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Company_JournalEntry, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objcurItem)
                                    End If

                                End If
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Company_List_of_ItemsFolder Then
                ' Item list: each sub-folder is named by an item ListID. The returned record
                ' is a union over item kinds, and each kind is listed with a fixed type label.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objItemFolders As String()
                    Dim i As Integer
                    objItemFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objItemFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objItemFolders.Length - 1
                            strCurTxnID = objItemFolders(i)

                            If Not strCurTxnID.EndsWith("\") Then
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strListIDCache As String

                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true after the separator is added, so objItemFolders(i)
                            ' matches response i.
                            If strDirs.Length > 1 Then

                                ' The last segment of the folder path, used as the item ListID.
                                strListIDCache = strDirs(strDirs.Length - 2)

                                ' AppendItemQueryRq covers all item kinds, so one request type
                                ' serves the whole folder.
                                Dim objItemQuery As IItemQuery = objReqSet.AppendItemQueryRq

                                objItemQuery.ORListQuery.ListIDList.Add(strListIDCache)
                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objItemFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IORItemRetList
                                Dim objresult As IORItemRet
                                objResponseList = objResponse.Detail
                                ' The first returned item, for the single ListID asked for.
                                objresult = objResponseList.GetAt(0)

                                ' Only the member named by ortype is set, so each case reads
                                ' ListID and Name from its own member. A kind with no case
                                ' here gets no row.
                                Select Case objresult.ortype
                                    ' Each case repeats the same steps on its own member: it
                                    ' rebuilds the path from that member's ListID, tests the
                                    ' folder, and then adds a row with the name and a fixed kind
                                    ' label.
                                    Case ENORItemRet.orirItemDiscountRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemDiscountRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemDiscountRet.Name.GetValue)

                                            ' The second column is a fixed label for the item
                                            ' kind, not a value read from QBFC.
                                            objcurItem.SubItems.Add("Discount Item")

                                            ' All item kinds share the row type
                                            ' Company_List_of_Item, so the kind survives only in
                                            ' the label.
                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemDiscountRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemFixedAssetRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemFixedAssetRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemFixedAssetRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Fixed Asset Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemFixedAssetRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemGroupRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemGroupRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemGroupRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Group Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemGroupRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemInventoryAssemblyRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemInventoryAssemblyRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemInventoryAssemblyRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Inventory Assembly Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemInventoryAssemblyRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemInventoryRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemInventoryRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemInventoryRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Inventory Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemInventoryRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemNonInventoryRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemNonInventoryRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemNonInventoryRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Non-Inventory Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemNonInventoryRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemOtherChargeRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemOtherChargeRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemOtherChargeRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Other Charge Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemOtherChargeRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemPaymentRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemPaymentRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemPaymentRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Item Payment Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemPaymentRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemSalesTaxGroupRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemSalesTaxGroupRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemSalesTaxGroupRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Sales Tax Group Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemSalesTaxGroupRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If

                                    Case ENORItemRet.orirItemSalesTaxRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemSalesTaxRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemSalesTaxRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Sales Tax Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemSalesTaxRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemServiceRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemServiceRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemServiceRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Service Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemServiceRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If
                                    Case ENORItemRet.orirItemSubtotalRet
                                        strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ItemSubtotalRet.ListID.GetValue & "\"

                                        If System.IO.Directory.Exists(strCurrentActFolderPath) Then
                                            Dim objcurItem As New ListViewItem(objresult.ItemSubtotalRet.Name.GetValue)

                                            objcurItem.SubItems.Add("Subtotal Item")

                                            objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ItemSubtotalRet.ListID.GetValue, RecordNodeType.Company_List_of_Item, Nothing)
                                            Me.lvw_QBRecord.Items.Add(objcurItem)
                                        End If

                                End Select
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Company_OtherNamesFolder Then
                ' Other names: each sub-folder is named by a ListID and listed with name and
                ' phone, the same way as employees.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objOtherNameFolders As String()
                    Dim i As Integer
                    objOtherNameFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objOtherNameFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objOtherNameFolders.Length - 1
                            strCurTxnID = objOtherNameFolders(i)


                            If Not strCurTxnID.EndsWith("\") Then
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strListIDCache As String

                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true after the separator is added, so
                            ' objOtherNameFolders(i) matches response i.
                            If strDirs.Length > 1 Then

                                ' The last path segment, queried as an other-name ListID.
                                strListIDCache = strDirs(strDirs.Length - 2)


                                Dim objOtherNameQuery As IOtherNameQuery
                                objOtherNameQuery = objReqSet.AppendOtherNameQueryRq
                                objOtherNameQuery.ORListQuery.ListIDList.Add(strListIDCache)

                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objOtherNameFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IOtherNameRetList
                                Dim objresult As IOtherNameRet
                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ListID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then

                                    ' Name is the row text, followed by the phone or "N/A".
                                    Dim objCurLItem As New ListViewItem(objresult.Name.GetValue)

                                    If objresult.Phone Is Nothing Then
                                        objCurLItem.SubItems.Add("N/A")
                                    Else
                                        objCurLItem.SubItems.Add(objresult.Phone.GetValue)
                                    End If

                                    objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.ListID.GetValue, RecordNodeType.Company_OtherName, Nothing)
                                    Me.lvw_QBRecord.Items.Add(objCurLItem)

                                End If
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Company_InventoryAdjustmentsFolder Then
                ' Inventory adjustments: each sub-folder is named by a TxnID and listed with
                ' ref, date and class when it passes the filter.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objInvAdjFolders As String()
                    Dim i As Integer
                    objInvAdjFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objInvAdjFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objInvAdjFolders.Length - 1
                            strCurTxnID = objInvAdjFolders(i)

                            If Not strCurTxnID.EndsWith("\") Then
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strListIDCache As String

                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true after the separator is added, so objInvAdjFolders(i)
                            ' matches response i.
                            If strDirs.Length > 1 Then

                                ' The last path segment, queried as a TxnID through
                                ' ORInventoryAdjustmentQuery.
                                strListIDCache = strDirs(strDirs.Length - 2)


                                Dim obJListQuery As IInventoryAdjustmentQuery
                                obJListQuery = objReqSet.AppendInventoryAdjustmentQueryRq
                                obJListQuery.ORInventoryAdjustmentQuery.TxnIDList.Add(strListIDCache)
                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objInvAdjFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IInventoryAdjustmentRetList
                                Dim objresult As IInventoryAdjustmentRet
                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)


                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then

                                    ' Adjustments have no owner check here; only the filter
                                    ' decides whether they are listed.
                                    If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.InventoryAdjustment) = True Then
                                        Dim objcurItem As New ListViewItem

                                        If objresult.RefNumber Is Nothing Then
                                            ' A missing reference shows "N/A" here, where most
                                            ' other transaction lists show "No Ref".
                                            objcurItem.Text = "N/A"
                                        Else
                                            objcurItem.Text = objresult.RefNumber.GetValue.ToString
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objcurItem.SubItems.Add("N/A")
                                        Else
                                            objcurItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.ClassRef Is Nothing Then
                                            objcurItem.SubItems.Add("N/A")
                                        Else
                                            ' The class full name fills the third column.
                                            ' Adjustments have no amount column.
                                            objcurItem.SubItems.Add(objresult.ClassRef.FullName.GetValue)
                                        End If

                                        objcurItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Company_InventoryAdjustment, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objcurItem)
                                    End If

                                End If
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.BankingFolder Then
                ' Banking folder: each sub-folder is named by an account ListID. Bank and
                ' credit-card accounts become child nodes sorted by name.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objAccFolders As String()
                    Dim i As Integer
                    objAccFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objAccFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        For i = 0 To objAccFolders.Length - 1
                            strCurTxnID = objAccFolders(i)

                            If Not strCurTxnID.EndsWith("\") Then
                                strCurTxnID = strCurTxnID & "\"
                            End If

                            Dim strDirs As String()
                            Dim strListIDCache As String

                            strDirs = strCurTxnID.Split("\"c, "/"c)

                            ' Always true after the separator is added, so objAccFolders(i)
                            ' matches response i. The recycle-bin move below depends on this.
                            If strDirs.Length > 1 Then

                                ' The last path segment, queried as an account ListID.
                                strListIDCache = strDirs(strDirs.Length - 2)

                                Dim objAcctQuery As IAccountQuery
                                objAcctQuery = objReqSet.AppendAccountQueryRq
                                objAcctQuery.ORAccountListQuery.ListIDList.Add(strListIDCache)
                            End If
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse

                        ' Nodes are gathered here and added after all responses are read, so
                        ' accounts appear sorted by name.
                        Dim objSortedLst As New Collections.SortedList
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                ' The whole account folder is moved, labelled "BankingAccount
                                ' " plus the folder name.
                                Me.MoveFolderContentsToRecycleBinAsAFolder(objAccFolders(i), "BankingAccount " & FileManager.GetFolderName(objAccFolders(i)))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IAccountRetList
                                Dim objresult As IAccountRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.ListID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then

                                    ' Only bank and credit-card accounts get a node. Folders
                                    ' of any other account type are neither shown nor moved.
                                    If objresult.AccountType.GetValue = ENAccountType.atBank Then
                                        ' Keyed by account Name. A duplicate name makes Add
                                        ' throw and the catch shows the message instead of the
                                        ' account nodes.
                                        objSortedLst.Add(objresult.Name.GetValue, New TFViewTreeNodeTag(strCurrentActFolderPath, False, RecordNodeType.Banking_BankAccount))
                                    ElseIf objresult.AccountType.GetValue = ENAccountType.atCreditCard Then
                                        ' Credit-card accounts are tagged
                                        ' Banking_CreditCardAccount, which offers charges and
                                        ' credits instead of checks and deposits.
                                        objSortedLst.Add(objresult.Name.GetValue, New TFViewTreeNodeTag(strCurrentActFolderPath, False, RecordNodeType.Banking_CreditCardAccount))
                                    End If
                                End If

                            End If
                        Next

                        For i = 0 To objSortedLst.Count - 1
                            Dim objTFViewTreeNodeTag As TFViewTreeNodeTag = objSortedLst.GetByIndex(i)

                            Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                            ' The node text is the account name used as the key.
                            objCurGenericFolder = New System.Windows.Forms.TreeNode(objSortedLst.GetKey(i))
                            objCurGenericFolder.Tag = objTFViewTreeNodeTag
                            objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                            If CheckIfItHasMoreNode(objCurGenericFolder.Tag, True, False) Then
                                objCurGenericFolder.Nodes.Add(Me.STR_SEARCHING)
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_BankAccount Then

                ' Bank accounts show checks, sales-tax checks and deposits. The node type set
                ' in the banking branch decides which set of folders is offered.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_BANKING_CHECKS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_BANKING_CHECKS)
                    ' Checks drawn on this account go to the Banking_ChecksFolder branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING_CHECKS & "\", False, RecordNodeType.Banking_ChecksFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_BANKING_SALES_TAX_PAYMENT_CHECKS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_BANKING_SALES_TAX_PAYMENT_CHECKS)
                    ' Sales-tax payment checks go to their own branch, which compares against the
                    ' bank account reference.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING_SALES_TAX_PAYMENT_CHECKS & "\", False, RecordNodeType.Banking_SalesTaxPaymentChecksFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_BANKING_DEPOSITS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_BANKING_DEPOSITS)
                    ' Deposits go to the deposits branch, which applies no filter.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING_DEPOSITS & "\", False, RecordNodeType.Banking_DepositsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_CreditCardAccount Then

                ' Credit-card accounts show only charges and credits.
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_BANKING_CREDIT_CARD_CHARGES & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_BANKING_CREDIT_CARD_CHARGES)
                    ' Charges go to the Banking_CreditCardChargesFolder branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING_CREDIT_CARD_CHARGES & "\", False, RecordNodeType.Banking_CreditCardChargesFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If
                If System.IO.Directory.Exists(objCurTFViewTreeNodeTag.FullPath & (TurboFolderHelper.STR_BANKING_CREDIT_CARD_CREDITS & "\")) = True Then
                    Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                    objCurGenericFolder = New System.Windows.Forms.TreeNode(TurboFolderHelper.STR_BANKING_CREDIT_CARD_CREDITS)
                    ' Credits go to the Banking_CreditCardCreditsFolder branch.
                    objCurGenericFolder.Tag = New TFViewTreeNodeTag(objCurTFViewTreeNodeTag.FullPath & TurboFolderHelper.STR_BANKING_CREDIT_CARD_CREDITS & "\", False, RecordNodeType.Banking_CreditCardCreditsFolder)
                    objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                End If

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_ChecksFolder Then
                ' Checks: each sub-folder is named by a TxnID and checked against the account
                ' it is drawn on.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objCheckFolders As String()
                    Dim i As Integer
                    objCheckFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objCheckFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objCheckQuery As ICheckQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objCheckFolders(i) matches response i.
                        For i = 0 To objCheckFolders.Length - 1
                            ' The folder name is taken as the check's TxnID.
                            strCurTxnID = FileManager.GetFolderName(objCheckFolders(i))

                            objCheckQuery = objReqSet.AppendCheckQueryRq
                            ' Checks carry the TxnID in ORTxnQuery, one per request.
                            objCheckQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objCheckFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ICheckRetList
                                Dim objresult As ICheckRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                'C:\\Company1\\Customer1\\Job1\\Invoice1
                                '0 1        2        3     4     5
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then


                                    Dim strDirs As String()
                                    Dim strListIDCache As String

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        ' The account ListID is two levels above the check
                                        ' folder. For example, "C:\Root\Banking\A1\Checks\T1\"
                                        ' splits into 7 parts with "A1" at index 3.
                                        strListIDCache = strDirs(strDirs.Length - 4)

                                        ' A check now drawn on another account is moved only
                                        ' when objGeminiConfig is set, and is not listed here.
                                        If strListIDCache <> objresult.AccountRef.ListID.GetValue Then


                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.Check, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.Check) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        ' The first column is the payee and the reference
                                        ' number comes third, unlike the vendor and customer
                                        ' lists.
                                        If objresult.PayeeEntityRef Is Nothing Then
                                            objCurLItem.Text = "N/A"
                                        Else
                                            objCurLItem.Text = objresult.PayeeEntityRef.FullName.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.RefNumber.GetValue)
                                        End If

                                        If objresult.Amount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            ' The check Amount fills the fourth column.
                                            objCurLItem.SubItems.Add("$" & objresult.Amount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Banking_Check, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_SalesTaxPaymentChecksFolder Then
                ' Sales-tax payment checks: same pattern as checks, compared against the bank
                ' account reference.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objSalesTaxPayChkFolders As String()
                    Dim i As Integer
                    objSalesTaxPayChkFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objSalesTaxPayChkFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objSalesTaxPayChkQuery As ISalesTaxPaymentCheckQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objSalesTaxPayChkFolders(i) matches
                        ' response i.
                        For i = 0 To objSalesTaxPayChkFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objSalesTaxPayChkFolders(i))

                            objSalesTaxPayChkQuery = objReqSet.AppendSalesTaxPaymentCheckQueryRq
                            ' Sales-tax payment checks carry the TxnID in
                            ' ORSalesTaxPaymentCheckQuery.
                            objSalesTaxPayChkQuery.ORSalesTaxPaymentCheckQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objSalesTaxPayChkFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ISalesTaxPaymentCheckRetList
                                Dim objresult As ISalesTaxPaymentCheckRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                'C:\\Company1\\Customer1\\Job1\\Invoice1
                                '0 1        2        3     4     5
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then


                                    Dim strDirs As String()
                                    Dim strListIDCache As String

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        ' The bank account ListID is two levels above the
                                        ' check folder.
                                        strListIDCache = strDirs(strDirs.Length - 4)

                                        If strListIDCache <> objresult.BankAccountRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.SalesTaxPaymentCheck, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.SalesTaxPaymentCheck) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        ' Payee first, then date, reference and amount: the same
                                        ' four columns as checks.
                                        If objresult.PayeeEntityRef Is Nothing Then
                                            objCurLItem.Text = "N/A"
                                        Else
                                            objCurLItem.Text = objresult.PayeeEntityRef.FullName.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.RefNumber.GetValue)
                                        End If

                                        If objresult.Amount Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.Amount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Banking_SalesTaxPaymentCheck, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)
                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_DepositsFolder Then

                ' Deposits: same pattern, compared against the deposit-to account. The first
                ' column is the date.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objDepositFolders As String()
                    Dim i As Integer
                    objDepositFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objDepositFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim objDepositQuery As IDepositQuery
                        Dim strCurTxnID As String
                        ' One request per folder, so objDepositFolders(i) matches response i.
                        For i = 0 To objDepositFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objDepositFolders(i))

                            objDepositQuery = objReqSet.AppendDepositQueryRq
                            ' Deposits carry the TxnID in ORDepositQuery.
                            objDepositQuery.ORDepositQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objDepositFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As IDepositRetList
                                Dim objresult As IDepositRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                'C:\\Company1\\Customer1\\Job1\\Invoice1
                                '0 1        2        3     4     5
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then


                                    Dim strDirs As String()
                                    Dim strListIDCache As String

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        ' The account ListID is two levels above the deposit
                                        ' folder.
                                        strListIDCache = strDirs(strDirs.Length - 4)

                                        If strListIDCache <> objresult.DepositToAccountRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.Deposit, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If

                                        ' Deposits are not passed through bolwithInFilter. Every
                                        ' deposit that sits under its own account gets a row.
                                        Dim objCurLItem As New ListViewItem
                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.Text = "N/A"
                                        Else
                                            objCurLItem.Text = objresult.TxnDate.GetValue.ToShortDateString
                                        End If

                                        If objresult.DepositTotal Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            ' DepositTotal fills the amount column.
                                            objCurLItem.SubItems.Add("$" & objresult.DepositTotal.GetAsString)
                                        End If

                                        If objresult.Memo Is Nothing Then
                                            ' A missing memo shows an empty cell rather than
                                            ' "N/A".
                                            objCurLItem.SubItems.Add("")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.Memo.GetValue)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Banking_Deposit, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)

                                    End If
                                End If
                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_CreditCardChargesFolder Then
                ' Credit-card charges: same pattern, compared against the card account. A
                ' missing amount shows blank rather than "N/A".
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objCreditCardChargeFolders As String()
                    Dim i As Integer
                    objCreditCardChargeFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objCreditCardChargeFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        ' One request per folder, so objCreditCardChargeFolders(i) matches
                        ' response i.
                        For i = 0 To objCreditCardChargeFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objCreditCardChargeFolders(i))

                            Dim objTxnQuery As ICreditCardChargeQuery
                            objTxnQuery = objReqSet.AppendCreditCardChargeQueryRq
                            ' Charges carry the TxnID in ORTxnQuery.
                            objTxnQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objCreditCardChargeFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ICreditCardChargeRetList
                                Dim objresult As ICreditCardChargeRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                'C:\\Company1\\Customer1\\Job1\\Invoice1
                                '0 1        2        3     4     5
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then


                                    Dim strDirs As String()
                                    Dim strListIDCache As String

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        ' The card account ListID is two levels above the
                                        ' charge folder.
                                        strListIDCache = strDirs(strDirs.Length - 4)

                                        If strListIDCache <> objresult.AccountRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.CreditCardCharge, Me.objGeminiConfig)
                                            End If
                                            Continue For
                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.CreditCardCharge) = False Then
                                            Continue For
                                        End If


                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.Amount Is Nothing Then
                                            objCurLItem.SubItems.Add("")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.Amount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Banking_CreditCardCharge, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)

                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try


            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.Banking_CreditCardCreditsFolder Then
                ' Credit-card credits: same pattern as charges.
                Dim bolSessionBegun As Boolean = False
                Dim objReqSet As IMsgSetRequest

                Try

                    Dim objCrCardCreditFolders As String()
                    Dim i As Integer
                    objCrCardCreditFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objCrCardCreditFolders.Length > 0 Then

                        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
                        objReqSet = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
                        bolSessionBegun = True

                        objReqSet.ClearRequests()
                        objReqSet.Attributes.OnError = ENRqOnError.roeStop
                        Dim strCurTxnID As String
                        ' One request per folder, so objCrCardCreditFolders(i) matches
                        ' response i.
                        For i = 0 To objCrCardCreditFolders.Length - 1
                            strCurTxnID = FileManager.GetFolderName(objCrCardCreditFolders(i))

                            Dim objCreditcardcreditQuery As ICreditCardCreditQuery
                            objCreditcardcreditQuery = objReqSet.AppendCreditCardCreditQueryRq
                            ' Credits carry the TxnID in ORTxnQuery.
                            objCreditcardcreditQuery.ORTxnQuery.TxnIDList.Add(strCurTxnID)
                        Next

                        Dim objResponseSet As IMsgSetResponse

                        objResponseSet = qbSessionManager.DoRequests(objReqSet)
                        qbSessionManager.EndSession()

                        If objResponseSet.ResponseList Is Nothing Then Exit Sub

                        Dim objResponse As IResponse
                        For i = 0 To objResponseSet.ResponseList.Count - 1
                            objResponse = objResponseSet.ResponseList.GetAt(i)
                            If objResponse.StatusCode = 500 Then ' 500 = no record found
                                Me.MoveFolderContentsToRecycleBin(objCrCardCreditFolders(i))
                            ElseIf objResponse.StatusCode <> 0 Then
                                Me.ShowNonZeroStatusCode(objResponse.StatusCode)
                                Return
                            Else
                                Dim objResponseList As ICreditCardCreditRetList
                                Dim objresult As ICreditCardCreditRet

                                objResponseList = objResponse.Detail
                                objresult = objResponseList.GetAt(0)

                                'C:\\Company1\\Customer1\\Job1\\Invoice1
                                '0 1        2        3     4     5
                                strCurrentActFolderPath = CType(objParentFolderTreeNode.Tag, TFViewTreeNodeTag).FullPath & objresult.TxnID.GetValue & "\"

                                If System.IO.Directory.Exists(strCurrentActFolderPath) Then


                                    Dim strDirs As String()
                                    Dim strListIDCache As String

                                    strDirs = strCurrentActFolderPath.Split("\"c, "/"c)

                                    If strDirs.Length > 4 Then 'root folder, company, customer, customer.job, estimate folder, file

                                        ' The card account ListID is two levels above the
                                        ' credit folder.
                                        strListIDCache = strDirs(strDirs.Length - 4)

                                        ' Compared against AccountRef, the card account, as for
                                        ' charges.
                                        If strListIDCache <> objresult.AccountRef.ListID.GetValue Then

                                            If Not Me.objGeminiConfig Is Nothing Then
                                                MoveTheFolderToRightEntity(strCurrentActFolderPath, objresult.TxnID.GetValue, QBWorkHelper.QBRecordType.CreditCardCredit, Me.objGeminiConfig)
                                            End If
                                            Continue For

                                        End If
                                        If bolwithInFilter(objresult, QBWorkHelper.QBRecordType.CreditCardCredit) = False Then
                                            Continue For
                                        End If

                                        Dim objCurLItem As New ListViewItem
                                        If objresult.RefNumber Is Nothing Then
                                            objCurLItem.Text = "No Ref"
                                        Else
                                            objCurLItem.Text = objresult.RefNumber.GetValue
                                        End If

                                        If objresult.TxnDate Is Nothing Then
                                            objCurLItem.SubItems.Add("N/A")
                                        Else
                                            objCurLItem.SubItems.Add(objresult.TxnDate.GetValue.ToShortDateString)
                                        End If

                                        If objresult.Amount Is Nothing Then
                                            ' A missing amount shows an empty cell, as for
                                            ' charges.
                                            objCurLItem.SubItems.Add("")
                                        Else
                                            objCurLItem.SubItems.Add("$" & objresult.Amount.GetAsString)
                                        End If

                                        objCurLItem.Tag = New LViewerNodeTag(strCurrentActFolderPath, objresult.TxnID.GetValue, RecordNodeType.Banking_CreditCardCredit, Nothing)
                                        Me.lvw_QBRecord.Items.Add(objCurLItem)

                                    End If
                                End If

                            End If
                        Next

                    End If

                Catch ex As Exception
                    If Not objReqSet Is Nothing Then
                        If bolSessionBegun Then
                            qbSessionManager.EndSession()
                        End If
                    End If

                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.RecycleBinFolder Then
                ' The recycle bin is read from disk alone. No accounting lookup is made, so
                ' nothing here is moved again.
                Try

                    Dim objRCBFolders As String()
                    ' GetDirectories returns full paths, and they become the tags' FullPath with
                    ' no separator added.
                    objRCBFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objRCBFolders.Length > 0 Then
                        Dim i As Integer

                        For i = 0 To objRCBFolders.Length - 1

                            Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                            ' The node text is the folder name given by FileManager.GetFolderName.
                            objCurGenericFolder = New System.Windows.Forms.TreeNode(FileManager.GetFolderName(objRCBFolders(i)))
                            ' Every level below the bin is typed as a recycle-bin sub-folder,
                            ' so expanding any of them lands in the next branch.
                            objCurGenericFolder.Tag = New TFViewTreeNodeTag(objRCBFolders(i), True, RecordNodeType.RecycleBinSubFolder)
                            ' There is no CheckIfItHasMoreNode test and no placeholder, so nothing
                            ' here gives these nodes an expand sign.
                            objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                        Next

                    End If

                Catch ex As Exception
                    ' Nodes added before a failure stay in the tree.
                    MsgBox(ex.Message)

                End Try

            ElseIf objCurTFViewTreeNodeTag.NodeType = RecordNodeType.RecycleBinSubFolder Then
                ' Nested bin folders are listed one level per expansion, with no placeholder
                ' children.
                Try

                    Dim objSubRCBFolders As String()
                    objSubRCBFolders = System.IO.Directory.GetDirectories(objCurTFViewTreeNodeTag.FullPath)
                    If objSubRCBFolders.Length > 0 Then
                        Dim i As Integer

                        For i = 0 To objSubRCBFolders.Length - 1

                            Dim objCurGenericFolder As System.Windows.Forms.TreeNode
                            objCurGenericFolder = New System.Windows.Forms.TreeNode(FileManager.GetFolderName(objSubRCBFolders(i)))
                            ' Same tag shape as the bin's direct children: the path as returned,
                            ' the True flag, and RecycleBinSubFolder.
                            objCurGenericFolder.Tag = New TFViewTreeNodeTag(objSubRCBFolders(i), True, RecordNodeType.RecycleBinSubFolder)
                            objParentFolderTreeNode.Nodes.Add(objCurGenericFolder)
                        Next

                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)

                End Try

            End If


        Catch ex As Exception
            ' Catches what the per-branch handlers do not, such as a failure in the guards or
            ' in the node-building code outside them.
            MsgBox("Error in reading folder structure: " & vbCrLf & ex.Message)

        End Try

    End Sub


End Class
