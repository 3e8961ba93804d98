' Fills the form's two list views from the folder tree and handles file actions on the linked-file
' list. When a tree node is chosen, UpdateQBRecordView reads its node type and lets
' InitializeLVWQBRecord rebuild the record columns with a matching ListViewTagForColumn. It then
' adds rows from the node's children or siblings. ShowFilesAtTheFileViewer lists a folder's files
' with shell icons, hides names found in TurboFolderHelper.ARRAY_NO_SHOW_LIST, and stores each
' full path in the item's Tag. MoveSelectedFile, CopySelectedFile and DeleteSelectedFile read that
' Tag path and act on the disk, and the move and delete paths then rebuild the file list from the
' tree's selected node.
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class FrmTurboFolderViewer
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Creates the folder only when it is missing; CreateDirectory also creates any missing parent
  ''' folders, so a nested path such as a\b\c is built in one call.
  ''' </summary>
  Private Sub CheckExistanceAndCreate(ByVal strPath As String)
    If Directory.Exists(strPath) = False Then
      Directory.CreateDirectory(strPath)
    End If
  End Sub

  ''' <summary>
  ''' This method checks if the target folder has any subnode in it.
  ''' If it's 'Folders', subnodes are folders and if it's 'Files', subnodes are files.
  ''' </summary>
  Private Function CheckIfItHasMoreNode(ByVal objTreeNodeTag As TFViewTreeNodeTag _
  , ByVal bolLookForFolders As Boolean, ByVal bolLookForFiles As Boolean) As Object
    ' Stays False when the tag's folder does not exist, so a missing path reports no subnodes
    ' instead of reaching GetDirectories or GetFiles.
    Dim bolHasMoreNode As Boolean = False
    If Directory.Exists(objTreeNodeTag.FullPath) = True Then
      ' Check if there is any folder
      If bolLookForFolders = True Then
        ' Only the count is used, and GetDirectories returns immediate subfolders, not nested
        ' ones.
        Dim arr_Folders() As String = Directory.GetDirectories(objTreeNodeTag.FullPath)
        bolHasMoreNode = (arr_Folders.Length > 0)
      End If

      ' GetFiles without a pattern counts every file in the folder, including names that the file
      ' viewer hides through CheckDoNotShowList.
      If bolLookForFiles = True Then
        Dim arr_Files() As String = Directory.GetFiles(objTreeNodeTag.FullPath)
        bolHasMoreNode = (arr_Files.Length > 0)
      End If
    End If

    Return bolHasMoreNode
  End Function

  ''' <summary>
  ''' Rebuilds lvw_QBRecord's columns for the given node type. Each branch first resets the view,
  ''' then pairs every Columns.Add with an AddColumn on a fresh ListViewTagForColumn stored in the
  ''' Tag, so the tag holds one data type per column in the same order; a new column must be added
  ''' to both in step. A node type that matches no branch leaves the previous columns and Tag in
  ''' place.
  ''' </summary>
  Private Sub InitializeLVWQBRecord(ByVal NodeType As NodeTag.RecordNodeType)
    ' These types get a details view with no columns and a Nothing Tag.
    If NodeType = NodeTag.RecordNodeType._None_ _
    Or NodeType = NodeTag.RecordNodeType.CompanyRootFolder _
    Or NodeType = NodeTag.RecordNodeType.Customer_Job _
    Or NodeType = NodeTag.RecordNodeType.Employee _
    Or NodeType = NodeTag.RecordNodeType.CompanyFolder _
    Or NodeType = NodeTag.RecordNodeType.BankingFolder _
    Or NodeType = NodeTag.RecordNodeType.Banking_BankAccount _
    Or NodeType = NodeTag.RecordNodeType.Banking_CreditCardAccount _
    Or NodeType = NodeTag.RecordNodeType.ToBeProcessedFolder _
    Or NodeType = NodeTag.RecordNodeType.RecycleBinFolder _
    Or NodeType = NodeTag.RecordNodeType.RecycleBinSubFolder Then
      ' Initialize the ListView and show nothing.
      ResetLVWQBRecord()
    ElseIf NodeType = NodeTag.RecordNodeType.Vendor_PurchaseOrdersFolder _
    Or NodeType = NodeTag.RecordNodeType.Vendor_InventoryItemReceiptsFolder _
    Or NodeType = NodeTag.RecordNodeType.CustomerJob_EstimatesFolder _
    Or NodeType = NodeTag.RecordNodeType.CustomerJob_SalesOrdersFolder _
    Or NodeType = NodeTag.RecordNodeType.CustomerJob_SalesReceiptsFolder _
    Or NodeType = NodeTag.RecordNodeType.CustomerJob_ReceivePaymentsFolder _
    Or NodeType = NodeTag.RecordNodeType.CustomerJob_CreditMemosFolder _
    Or NodeType = NodeTag.RecordNodeType.Company_JournalEntriesFolder _
    Or NodeType = NodeTag.RecordNodeType.Banking_CreditCardChargesFolder _
    Or NodeType = NodeTag.RecordNodeType.Banking_CreditCardCreditsFolder Then

      ' The reset must come before the Tag is set, because ResetLVWQBRecord sets the Tag back to
      ' Nothing.
      ResetLVWQBRecord()

      ' The Tag refers to the object that the AddColumn calls below keep filling, one entry per
      ' column added.
      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Ref Number", 170, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Txn Date", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

      Me.lvw_QBRecord.Columns.Add("Amount", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Vendor_VendorBillsFolder _
    Or NodeType = NodeTag.RecordNodeType.CustomerJob_InvoicesFolder Then

      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      ' Bills and invoices get a fourth Is Paid column; UpdateQBRecordView fills it from Field4,
      ' but only for the vendor bills folder.
      Me.lvw_QBRecord.Columns.Add("Ref Num", 110, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Txn Date", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

      Me.lvw_QBRecord.Columns.Add("Amount", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

      Me.lvw_QBRecord.Columns.Add("Is Paid", 60, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentsByCheckFolder _
    Or NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentsByCreditCardFolder Then

      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Payment Method", 170, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Txn Date", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

      Me.lvw_QBRecord.Columns.Add("Amount", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Vendor_VendorCreditsFolder Then
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Ref Number", 170, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Txn Date", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

      Me.lvw_QBRecord.Columns.Add("Open Amount", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

    ElseIf NodeType = NodeTag.RecordNodeType.EmployeesFolder Then
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Employee Name", 270, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Phone Number", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Company_Chart_of_AccountsFolder Then
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Account Name", 170, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Type", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Balance", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Company_List_of_ItemsFolder Then
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Item Name", 270, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Item Type", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Company_OtherNamesFolder _
    Or NodeType = NodeTag.RecordNodeType.VendorsFolder _
    Or NodeType = NodeTag.RecordNodeType.Vendor _
    Or NodeType = NodeTag.RecordNodeType.CustomersFolder _
    Or NodeType = NodeTag.RecordNodeType.Customer Then
      ' Vendor and customer folders, a single vendor or customer, and other names share this
      ' two-column layout, which UpdateQBRecordView fills from Field1 and Field2 for the vendor
      ' and customer types.
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Name", 270, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Phone Number", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Company_InventoryAdjustmentsFolder Then
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      Me.lvw_QBRecord.Columns.Add("Ref Number", 170, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Txn Date", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

      Me.lvw_QBRecord.Columns.Add("Account", 100, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Banking_ChecksFolder _
    Or NodeType = NodeTag.RecordNodeType.Banking_SalesTaxPaymentChecksFolder Then

      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      ' Checks use four narrower columns, 120 + 80 + 80 + 80 = 360 pixels, close to the 370 of the
      ' three-column layouts.
      Me.lvw_QBRecord.Columns.Add("Payee", 120, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Txn Date", 80, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

      Me.lvw_QBRecord.Columns.Add("Ref Number", 80, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Amount", 80, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

    ElseIf NodeType = NodeTag.RecordNodeType.Banking_DepositsFolder Then
      ResetLVWQBRecord()

      Dim objLVTagDefine As New ListViewTagForColumn
      Me.lvw_QBRecord.Tag = objLVTagDefine

      ' Amount comes before Memo here, and the AddColumn calls follow that same order so the types
      ' line up with the columns.
      Me.lvw_QBRecord.Columns.Add("Txn Number", 80, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

      Me.lvw_QBRecord.Columns.Add("Amount", 80, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.AmountValue)

      Me.lvw_QBRecord.Columns.Add("Memo", 210, HorizontalAlignment.Right)
      objLVTagDefine.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

    End If

  End Sub

  ''' <summary>
  ''' Returns lvw_QBRecord to an empty details view. ListView.Clear removes both items and columns,
  ''' and a new ListViewColumnSorter replaces the old one so no sort state from the previous node
  ''' carries over.
  ''' </summary>
  Private Sub ResetLVWQBRecord()
    Me.lvw_QBRecord.Clear()
    Me.objLVWQBRecrodColumnSorter = New ListViewColumnSorter
    Me.lvw_QBRecord.ListViewItemSorter = Me.objLVWQBRecrodColumnSorter
    Me.lvw_QBRecord.View = View.Details
    ' Cleared so a node type that defines no columns leaves no column-type tag from the previous
    ' node behind.
    Me.lvw_QBRecord.Tag = Nothing
    Me.lvw_QBRecord.CheckBoxes = False
    Me.lvw_QBRecord.FullRowSelect = True
  End Sub

  ''' <summary>
  ''' Expects a tree node whose Tag is a TFViewTreeNodeTag, because the cast fails otherwise.
  ''' Columns are rebuilt first. Rows are added only for the vendors and customers folders, a single
  ''' vendor or customer, and the vendor bills folder, so every other type ends with columns but no
  ''' rows.
  ''' </summary>
  Private Sub UpdateQBRecordView(ByVal objSelectedTreeNode As TreeNode)
    Dim objNodeType As NodeTag.RecordNodeType = CType(objSelectedTreeNode.Tag, TFViewTreeNodeTag).NodeType

    ' Decide what column this particular TreeNode has, and reset the columns and Tag
    Me.InitializeLVWQBRecord(objNodeType)

    ' _None_ already got the empty view from InitializeLVWQBRecord, so no rows are added.
    If objNodeType = NodeTag.RecordNodeType._None_ Then
      ' Do Nothing

    ElseIf objNodeType = NodeTag.RecordNodeType.VendorsFolder Or objNodeType = NodeTag.RecordNodeType.CustomersFolder Then
      ' Show all records under this folder
      Dim child As TreeNode = objSelectedTreeNode.FirstNode
      ' Walks the direct children only, from FirstNode through NextNode until Nothing, so
      ' grandchildren are not listed; each row keeps its child TreeNode in the row's Tag.
      While child Is Nothing = False
        Dim objTFViewTreeNodeTag As TFViewTreeNodeTag = CType(child.Tag, TFViewTreeNodeTag)

        Dim objLVItem As New ListViewItem(objTFViewTreeNodeTag.Field1)
        objLVItem.SubItems.Add(objTFViewTreeNodeTag.Field2)
        objLVItem.Tag = child
        Me.lvw_QBRecord.Items.Add(objLVItem)

        child = child.NextNode
      End While
    ElseIf objNodeType = NodeTag.RecordNodeType.Vendor Or objNodeType = NodeTag.RecordNodeType.Customer Then
      ' Show all records under this folder
      Dim child As TreeNode = objSelectedTreeNode.Parent.FirstNode
      ' For a single vendor or customer the list shows the parent folder's children, so the
      ' selected node appears among its siblings; this branch expects the node to have a parent.
      While child Is Nothing = False
        Dim objTFViewTreeNodeTag As TFViewTreeNodeTag = CType(child.Tag, TFViewTreeNodeTag)

        Dim objLVItem As New ListViewItem(objTFViewTreeNodeTag.Field1)
        objLVItem.SubItems.Add(objTFViewTreeNodeTag.Field2)
        objLVItem.Tag = child
        Me.lvw_QBRecord.Items.Add(objLVItem)

        child = child.NextNode
      End While
    ElseIf objNodeType = NodeTag.RecordNodeType.Vendor_VendorBillsFolder Then
      ' Show all sub nodes
      Dim child As TreeNode = objSelectedTreeNode.FirstNode
      ' The four fields fill Ref Num, Txn Date, Amount and Is Paid in that order, matching the
      ' columns InitializeLVWQBRecord set for this type.
      While child Is Nothing = False
        Dim objTFViewTreeNodeTag As TFViewTreeNodeTag = CType(child.Tag, TFViewTreeNodeTag)

        Dim objLVItem As New ListViewItem(objTFViewTreeNodeTag.Field1)
        objLVItem.SubItems.Add(objTFViewTreeNodeTag.Field2)
        objLVItem.SubItems.Add(objTFViewTreeNodeTag.Field3)
        objLVItem.SubItems.Add(objTFViewTreeNodeTag.Field4)
        objLVItem.Tag = child
        Me.lvw_QBRecord.Items.Add(objLVItem)

        child = child.NextNode
      End While
    End If
  End Sub

  ''' <summary>
  ''' Returns everything after the first colon and keeps any later colons. For 'A:B:C' the split
  ''' gives three parts: part 1 is 'B', and the loop appends ':C', which gives 'B:C'. A string with
  ''' no colon, including an empty one, splits into one part and yields an empty string.
  ''' </summary>
  Private Function GetJobName(ByVal strCustomerJob As String) As String
    Dim arrCustJob() As String = strCustomerJob.Split(New Char() {":"c})
    Dim strRet As String

    If arrCustJob.Length = 1 Then
      strRet = ""
    Else
      Dim strTmp As String = arrCustJob(1)

      For I As Integer = 2 To arrCustJob.Length - 1
        strTmp &= ":" & arrCustJob(I)
      Next

      strRet = strTmp
    End If

    Return strRet
  End Function

  ''' <summary>
  ''' Only these node types show their folder's files. For any other type the method returns without
  ''' touching lvw_LinkedFile, so the previous file list stays visible.
  ''' </summary>
  Private Sub ShowFilesAtTheFileViewer(ByVal objTreeNodeTag As TFViewTreeNodeTag)
    If objTreeNodeTag.NodeType = NodeTag.RecordNodeType.Vendor _
    Or objTreeNodeTag.NodeType = NodeTag.RecordNodeType.Customer _
    Or objTreeNodeTag.NodeType = NodeTag.RecordNodeType.Customer_Job _
    Or objTreeNodeTag.NodeType = NodeTag.RecordNodeType.CompanyFolder _
    Or objTreeNodeTag.NodeType = NodeTag.RecordNodeType.ToBeProcessedFolder _
    Or objTreeNodeTag.NodeType = NodeTag.RecordNodeType.RecycleBinFolder _
    Or objTreeNodeTag.NodeType = NodeTag.RecordNodeType.RecycleBinSubFolder Then
      ShowFilesAtTheFileViewer(objTreeNodeTag.FullPath)
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds lvw_LinkedFile from the files directly inside strFullPath. The list is cleared first,
  ''' so a missing folder ends as an empty list with no columns.
  ''' </summary>
  Private Sub ShowFilesAtTheFileViewer(ByVal strFullPath As String)
    ' Always clean up the ListView before it show something
    Me.lvw_LinkedFile.Clear()

    ' Show Files
    If Directory.Exists(strFullPath) = True Then
      ' Set up SmallImage as ListView image container
      Dim objImageList As New ImageList
      'Setup ImageList
      Me.lvw_LinkedFile.SmallImageList = objImageList 'Set the SmallImageList to display small icons for file types
      ' A new ImageList is made on each call, and both the small and large views use it, so an
      ' item's ImageIndex works in either view.
      Me.lvw_LinkedFile.LargeImageList = objImageList
      '***************************************
      ' Add Tag for ColumnSorter
      Me.objLVWLinkedFileColumnSorter = New ListViewColumnSorter
      ' A fresh sorter on each call drops any sort order from the previously shown folder.
      Me.lvw_LinkedFile.ListViewItemSorter = Me.objLVWLinkedFileColumnSorter

      Me.lvw_LinkedFile.Columns.Add("File Name", 260, HorizontalAlignment.Right)
      Me.lvw_LinkedFile.Columns.Add("File Type", 110, HorizontalAlignment.Right)

      ' GetFiles returns full paths of the top-level files only; files inside subfolders are not
      ' listed.
      Dim arr_Files() As String = Directory.GetFiles(strFullPath)
      For I As Integer = 0 To arr_Files.Length - 1
        ' Take the essence of Full File Name
        Dim strFileName As String = GetFileName(arr_Files(I))

        ' Show only appropriate files
        If CheckDoNotShowList(strFileName) = True Then
          ' Reaching here means the name is not on the hidden list, because CheckDoNotShowList
          ' returns True for files that may be shown.
          Dim objLVItem As New ListViewItem(strFileName)
          objLVItem.SubItems.Add(FileManager.GetFileType(strFileName))
          ' MoveSelectedFile, CopySelectedFile and DeleteSelectedFile read this full path back
          ' from the Tag.
          objLVItem.Tag = arr_Files(I)  ' Full File Path Info

          ' Get the icon and add it onto the image list
          '> Read the Icon out of the specified file
          '  Notice that the SHFILEINFO structure is initialized first and
          '  passed into SHGetFileInfo() as a reference parameter.
          Dim objShTFVFileInfo As New FrmMainWindow.SHFILEINFO
          With objShTFVFileInfo
            '.szDisplayName holds the file name - just initialize 
            .szDisplayName = New String(CChar(vbNullChar), 260)
            '.szTypeName holds the file type - just initialize 
            .szTypeName = New String(CChar(vbNullChar), 80)
          End With

          '> Notice that the folders 'File Type' on PC
          '  is read from registry, which stores the info
          '  when the folder is opened.
          '  So you have to see the folder instance
          '  at least one on your PC to get its icon and so on.
          Dim ptrHicon As IntPtr = SHGetFileInfo(arr_Files(I), _
                                  0, _
                                  objShTFVFileInfo, _
                                  Marshal.SizeOf(objShTFVFileInfo), _
                                  257)

          '> Copy the Icon to a new Icon Instance
          Dim objObjIcon As Icon = Icon.FromHandle(objShTFVFileInfo.hIcon)
          ' The index is read before Add, so it equals the position the new icon takes: with three
          ' icons already added, the next one gets index 3.
          Dim intTFVImageIndex As Integer = objImageList.Images.Count
          objImageList.Images.Add(objObjIcon)
          ' The image list keeps its own copy, so the shell's icon handle is released here.
          DestroyIcon(objShTFVFileInfo.hIcon)

          ' Set up ItemImageInfo
          objLVItem.ImageIndex = intTFVImageIndex

          ' Add the Item to the ListView
          Me.lvw_LinkedFile.Items.Add(objLVItem)
        End If
      Next

    End If
    '****************************************************************************************
  End Sub

  ''' <summary>
  ''' Takes the text after the last backslash or forward slash, so 'C:\Docs\a.pdf' splits into 'C:',
  ''' 'Docs' and 'a.pdf' and returns 'a.pdf'. A path ending in a separator returns an empty string,
  ''' and a path with no separator is returned whole.
  ''' </summary>
  Private Function GetFileName(ByVal strFullPath As String) As String
    Dim arrFileName() As String = strFullPath.Split(New Char() {"\"c, "/"c})
    Dim strTmp As String = arrFileName(arrFileName.Length - 1)

    Return strTmp
  End Function

  ''' <summary>
  ''' Returns False when the name matches an entry of TurboFolderHelper.ARRAY_NO_SHOW_LIST, ignoring
  ''' case, and True otherwise, so True means the file may be shown. An empty list lets every file
  ''' through.
  ''' </summary>
  Private Function CheckDoNotShowList(ByVal strFileName As String) As Boolean
    For I As Integer = 0 To TurboFolderHelper.ARRAY_NO_SHOW_LIST.Length - 1
      If strFileName.ToLower = TurboFolderHelper.ARRAY_NO_SHOW_LIST(I).ToLower Then
        Return False
      End If
    Next

    Return True
  End Function

  ''' <summary>
  ''' Moves the file whose full path is in the item's Tag to a location picked in
  ''' SaveFileDialog_TFV. The dialog opens in the file's own folder with its current name.
  ''' OverwritePrompt is off, so an existing target is not confirmed in the dialog and instead shows
  ''' up as the MoveTo error message.
  ''' </summary>
  Private Sub MoveSelectedFile(ByVal objLVItem As ListViewItem)
    ' The Tag holds the path string set by ShowFilesAtTheFileViewer, and the implicit conversion
    ' to String relies on that.
    Dim strFullPath As String = objLVItem.Tag

    If FileManager.FileExist(strFullPath) = True Then
      ' Set InitialDirectory
      Dim strInitialFolder As String = ""
      ' Rejoins every part but the last with backslashes, so 'C:\Docs\a.pdf' gives 'C:\Docs\' as
      ' the initial folder and 'a.pdf' as the file name. Forward slashes in the stored path come
      ' back as backslashes.
      Dim arr_FullPath() As String = strFullPath.Split(New Char() {"\"c, "/"c})
      For i As Integer = 0 To arr_FullPath.Length - 2
        strInitialFolder &= arr_FullPath(i) & "\"
      Next

      Dim strFileName As String = arr_FullPath(arr_FullPath.Length - 1)

      ' Show Save File Dialog
      Me.SaveFileDialog_TFV.Reset()
      ' These settings are applied after Reset, so values left on the shared dialog by an earlier
      ' move or copy do not carry over.
      Me.SaveFileDialog_TFV.OverwritePrompt = False
      Me.SaveFileDialog_TFV.CheckPathExists = True
      Me.SaveFileDialog_TFV.Filter = "All files (*.*)|*.*"
      Me.SaveFileDialog_TFV.FileName = strFileName
      Me.SaveFileDialog_TFV.InitialDirectory = strInitialFolder

      If Me.SaveFileDialog_TFV.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        Dim strFilePath As String = Me.SaveFileDialog_TFV.FileName
        ' In the Server_Personable edition the target must start with 'P:'; otherwise a message is
        ' shown and no move happens, though the list refresh below still runs.
        If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable And strFilePath.StartsWith("P:") = False Then
          MsgBox("Unable to move a file:" & vbCrLf & _
          "A file cannot be moved out of P drive.", MsgBoxStyle.OkOnly, "SourceLink")
        Else
          Dim objFileInfo As New FileInfo(strFullPath)
          Try
            objFileInfo.MoveTo(strFilePath)
          Catch ex As Exception
            MsgBox(vbCrLf & "Unable to move a file:" & vbCrLf & _
            ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
            ' Exits before the refresh, so a failed move leaves the list as it was.
            Exit Sub
          End Try
        End If

        ' Update File Viewer
        If Me.lvw_LinkedFile.SelectedItems.Count > 0 Then
          ' The refresh needs a list item to still be selected. It reloads the files for the
          ' tree's selected node and clears the list when no item or no tree node is selected.
          If Me.tvw_Folder.SelectedNode IsNot Nothing Then
            ShowFilesAtTheFileViewer(CType(Me.tvw_Folder.SelectedNode.Tag, TFViewTreeNodeTag))
          Else
            Me.lvw_LinkedFile.Clear()
          End If
        Else
          Me.lvw_LinkedFile.Clear()
        End If
      End If
    Else
      MsgBox(vbCrLf & "Unable to move a file:" & vbCrLf & _
      "The file does not exist.", MsgBoxStyle.OkOnly, "SourceLink")
    End If
  End Sub

  ''' <summary>
  ''' Follows the same dialog flow as MoveSelectedFile, but the source stays in place and the file
  ''' list is not refreshed afterward. CopyTo is called without overwrite, so choosing an existing
  ''' file ends in the error message instead of replacing it.
  ''' </summary>
  Private Sub CopySelectedFile(ByVal objLVItem As ListViewItem)
    Dim strFullPath As String = objLVItem.Tag

    If FileManager.FileExist(strFullPath) = True Then
      ' Set InitialDirectory
      Dim strInitialFolder As String = ""
      Dim arr_FullPath() As String = strFullPath.Split(New Char() {"\"c, "/"c})
      For i As Integer = 0 To arr_FullPath.Length - 2
        strInitialFolder &= arr_FullPath(i) & "\"
      Next

      Dim strFileName As String = arr_FullPath(arr_FullPath.Length - 1)

      ' Show Save File Dialog
      Me.SaveFileDialog_TFV.Reset()
      Me.SaveFileDialog_TFV.OverwritePrompt = False
      Me.SaveFileDialog_TFV.CheckPathExists = True
      Me.SaveFileDialog_TFV.Filter = "All files (*.*)|*.*"
      Me.SaveFileDialog_TFV.FileName = strFileName
      Me.SaveFileDialog_TFV.InitialDirectory = strInitialFolder

      If Me.SaveFileDialog_TFV.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        Dim strFilePath As String = Me.SaveFileDialog_TFV.FileName
        ' Here the edition check exits at once, while the move path falls through to its refresh.
        If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable And strFilePath.StartsWith("P:") = False Then
          MsgBox("Unable to copy a file:" & vbCrLf & _
          "A file cannot be copied out of P drive.", MsgBoxStyle.OkOnly, "SourceLink")
          Exit Sub
        End If

        Dim objFileInfo As New FileInfo(strFullPath)
        Try
          objFileInfo.CopyTo(strFilePath)
        Catch ex As Exception
          MsgBox(vbCrLf & "Unable to copy a file:" & vbCrLf & _
          ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
          Exit Sub
        End Try

      End If
    Else
      MsgBox(vbCrLf & "Unable to copy a file:" & vbCrLf & _
      "The file does not exist.", MsgBoxStyle.OkOnly, "SourceLink")
    End If
  End Sub

  ''' <summary>
  ''' Deletes the item's file after a Yes/No confirmation. When the file is already gone nothing
  ''' happens and no message is shown, while move and copy report it.
  ''' </summary>
  Private Sub DeleteSelectedFile(ByVal objLVItem As ListViewItem)
    Dim strFullPath As String = objLVItem.Tag

    If FileManager.FileExist(strFullPath) = True Then

      If MsgBox("Do you want to delete this file?", MsgBoxStyle.YesNo, "SourceLink") = MsgBoxResult.Yes Then
        ' Delete the file
        Try
          System.IO.File.Delete(strFullPath)
        Catch ex As Exception
          MsgBox("Unable to delete a file:" & vbCrLf & _
                      ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
        End Try

        ' Update File Viewer
        If Me.lvw_LinkedFile.SelectedItems.Count > 0 Then
          ' The refresh also runs after a failed delete, so the list is reloaded from disk either
          ' way.
          If Me.tvw_Folder.SelectedNode IsNot Nothing Then
            ShowFilesAtTheFileViewer(CType(Me.tvw_Folder.SelectedNode.Tag, TFViewTreeNodeTag))
          Else
            Me.lvw_LinkedFile.Clear()
          End If
        Else
          Me.lvw_LinkedFile.Clear()
        End If
      End If
    End If
  End Sub

End Class
