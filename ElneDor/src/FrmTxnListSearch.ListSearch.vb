' Runs a list search against the accounting company file through a QBFC5Lib session and fills a
' list box with the records it finds. The click handler first checks the search fields, then opens
' a connection and session. It sends one query for the record type in enmQBRecordType and closes
' the session as soon as the response arrives. It then wraps each returned record together with
' its linked files. The bolConnectionOpen flag, shared with the catch block, decides whether a
' failure must still end the session.
Option Strict Off
Option Explicit On

Partial Friend Class FrmTxnListSearch
	Inherits System.Windows.Forms.Form
	
	Private Const INT_MAX_NUM As Integer = 10
	''' <summary>
	''' Result cap. A response holding exactly this many records is treated as possibly cut short,
	''' and the user is warned that the list is incomplete.
	''' </summary>
	Private Const INT_MAX_SEARCH_RESULT As Integer = 1000
	
	''' <summary>
	''' Chooses which branch of the search handler runs, and so which kind of record is queried and
	''' how its response is cast.
	''' </summary>
	Private enmQBRecordType As QBWorkHelper.QBRecordType
	Private enmQBSearchMode As QBSearchMode
	
	''' <summary>
	''' True only between a successful BeginSession and the matching EndSession, so the catch block
	''' ends and closes a session only when one is actually open.
	''' </summary>
	Private bolConnectionOpen As Boolean
	''' <summary>
	''' Kept in a form field rather than a local, so the criteria behind the current result list
	''' remain available after the handler returns.
	''' </summary>
	Private strSearchCriteria As String
	
	''' <summary>
	''' Holds QBRecordAndItsList objects, one per returned record, each pairing the record with the
	''' linked files read from it.
	''' </summary>
	Public WithEvents lbx_Result As System.Windows.Forms.ListBox
	Public WithEvents tbx_ListBalance As System.Windows.Forms.TextBox
	Public WithEvents tbx_ListEntityName As System.Windows.Forms.TextBox
	Public WithEvents cbx_ListBalance As System.Windows.Forms.CheckBox
	Public WithEvents cbx_ListModDate As System.Windows.Forms.CheckBox
	
	Private Sub btn_ListSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_ListSearch.Click
		
		' At least one search field must be ticked. The three conditions are joined with
		' non-short-circuit And, so all three are always evaluated.
		If Not cbx_ListEntityName.Checked And Not cbx_ListBalance.Checked And Not cbx_ListModDate.Checked Then
			ShowSmallNoticeWindow("Please enter search item.")
			Exit Sub
		End If
		
		' Val reads the leading number of the text, so "12.5" gives 12.5 and passes. "abc" gives 0
		' and is rejected. "0.00" also gives 0 and, not being exactly "0", is rejected too; only
		' the literal "0" is accepted as a zero balance.
		If cbx_ListBalance.Checked And Val(tbx_ListBalance.Text) = 0 And (Not tbx_ListBalance.Text.Equals("0")) Then
			ShowSmallNoticeWindow("Please enter valid amount in Balance.")
			Exit Sub
		End If
		
		If cbx_ListEntityName.Checked And tbx_ListEntityName.Text.Length = 0 Then
			ShowSmallNoticeWindow("Please enter valid word in the form.")
			Exit Sub
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		' Criteria are captured before any connection is opened, so a failed connection still
		' leaves them updated.
		strSearchCriteria = GetSearchCriteria
		
		tbx_SelectedItemDetail.ResetText()
		
		Dim querySessionMgr As QBFC5Lib.QBSessionManager
		
		Try
			
			querySessionMgr = New QBFC5Lib.QBSessionManager
			querySessionMgr.OpenConnection("", "SourceLink")
			' BeginSession can fail after OpenConnection succeeded. At that point the flag is
			' still False, so the outer catch would not close the connection; this inner handler
			' closes it and rethrows.
			Try
				querySessionMgr.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)
			Catch
				querySessionMgr.CloseConnection()
				Throw
			End Try
			bolConnectionOpen = True
			
			' Builds a request set for the US edition at message version 3.0. A single query is
			' appended to it in whichever branch runs.
			Dim querySetMgr As QBFC5Lib.IMsgSetRequest = querySessionMgr.CreateMsgSetRequest("US", 3, 0)
			
			querySetMgr.ClearRequests()
			
			' On an error, processing of the request set stops; with only one query in the set,
			' that query's status is what CheckListResponseCode inspects.
			querySetMgr.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop
			
			Dim querySetResponse As QBFC5Lib.IResponse
			Dim querySetMgrResponse As QBFC5Lib.IMsgSetResponse
			
			' Every branch follows the same order: append the query, run it, take the first
			' response, end the session, clear the list, restore the cursor, check the status,
			' then walk the returned records.
			If (enmQBRecordType = QBWorkHelper.QBRecordType.Vendor) Then
				AppendListSearch(querySetMgr, QBWorkHelper.QBRecordType.Vendor)
				querySetMgrResponse = querySessionMgr.DoRequests(querySetMgr)
				' Index 0 is the only response, since exactly one query was appended to the set.
				querySetResponse = querySetMgrResponse.ResponseList.GetAt(0)
				
				' The session is released before the response is read. The flag is cleared so that
				' the catch block will not try to end it a second time.
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
				
				' The old results are cleared only after the request succeeded. If DoRequests
				' throws, the previous list stays on screen.
				lbx_Result.Items.Clear()
				Me.Cursor = System.Windows.Forms.Cursors.Default
				
				' When the status check fails, the handler leaves with the list already empty and
				' the cursor already restored.
				If Not CheckListResponseCode(querySetResponse.StatusCode, enmQBRecordType.ToString) Then
					Exit Sub
				End If
				
				' Detail is typed loosely. Under Option Strict Off it is converted to the vendor
				' list interface at run time.
				Dim vendorRetList As QBFC5Lib.IVendorRetList = querySetResponse.Detail
				
				Dim vendorRet As QBFC5Lib.IVendorRet
				Dim i As Integer
				Dim qbRecordAndList As QBRecordAndItsList
				For i = 0 To vendorRetList.Count - 1
					vendorRet = vendorRetList.GetAt(i)
					' Each record starts with an empty ListOfLinkedItems; ReadLinkedFiles then
					' fills it from that record's data extensions.
					qbRecordAndList = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBWorkHelper.QBRecordType.Vendor, vendorRet), New ListOfLinkedItems)
					
					ReadLinkedFiles(vendorRet.DataExtRetList, qbRecordAndList.GetListOfLinkedFiles)
					
					lbx_Result.Items.Add(qbRecordAndList)
				Next 
				
				' With the cap at 1000, a response of 1000 vendors triggers the warning, while 999
				' does not.
				If vendorRetList.Count = INT_MAX_SEARCH_RESULT Then
					ShowLargeNoticeWindow("Too many records found under current criteria: the list shown is not a complete search result." & vbCrLf & vbCrLf & "Please, narrow down the criteria to show a complete list.")
				End If
				
			ElseIf (enmQBRecordType = QBWorkHelper.QBRecordType.Customer) Then 
				AppendListSearch(querySetMgr, QBWorkHelper.QBRecordType.Customer)
				querySetMgrResponse = querySessionMgr.DoRequests(querySetMgr)
				querySetResponse = querySetMgrResponse.ResponseList.GetAt(0)
				
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
				
				lbx_Result.Items.Clear()
				Me.Cursor = System.Windows.Forms.Cursors.Default
				
				If Not CheckListResponseCode(querySetResponse.StatusCode, enmQBRecordType.ToString) Then
					Exit Sub
				End If
				
				Dim customerRetList As QBFC5Lib.ICustomerRetList = querySetResponse.Detail
				Dim customerRet As QBFC5Lib.ICustomerRet
				Dim j As Integer
				Dim qbRecordAndList As QBRecordAndItsList
				For j = 0 To customerRetList.Count - 1
					customerRet = customerRetList.GetAt(j)
					qbRecordAndList = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBWorkHelper.QBRecordType.Customer, customerRet), New ListOfLinkedItems)
					
					ReadLinkedFiles(customerRet.DataExtRetList, qbRecordAndList.GetListOfLinkedFiles)
					
					lbx_Result.Items.Add(qbRecordAndList)
				Next 
				
				If customerRetList.Count = INT_MAX_SEARCH_RESULT Then
					ShowLargeNoticeWindow("Too many records found under current criteria: the list shown is not a complete search result." & vbCrLf & vbCrLf & "Please, narrow down the criteria to show a complete list.")
				End If
				
			ElseIf (enmQBRecordType = QBWorkHelper.QBRecordType.Item) Then 
				AppendListSearch(querySetMgr, QBWorkHelper.QBRecordType.Item)
				querySetMgrResponse = querySessionMgr.DoRequests(querySetMgr)
				querySetResponse = querySetMgrResponse.ResponseList.GetAt(0)
				
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
				
				lbx_Result.Items.Clear()
				Me.Cursor = System.Windows.Forms.Cursors.Default
				
				If Not CheckListResponseCode(querySetResponse.StatusCode, enmQBRecordType.ToString) Then
					Exit Sub
				End If
				
				
				' Each element of this list is a union that holds exactly one kind of item. orType
				' tells which kind it holds, and the data-extension list has to be read from that
				' concrete kind.
				Dim itemRetList As QBFC5Lib.IORItemRetList = querySetResponse.Detail
				Dim itemRet As QBFC5Lib.IORItemRet
				Dim itemDiscRet As QBFC5Lib.IItemDiscountRet
				Dim itemFixRet As QBFC5Lib.IItemFixedAssetRet
				Dim itemGrpRet As QBFC5Lib.IItemGroupRet
				Dim itemInvAssRet As QBFC5Lib.IItemInventoryAssemblyRet
				Dim itemInvRet As QBFC5Lib.IItemInventoryRet
				Dim itemNonInvRet As QBFC5Lib.IItemNonInventoryRet
				Dim itemOtheChrgRet As QBFC5Lib.IItemOtherChargeRet
				Dim itemPayRet As QBFC5Lib.IItemPaymentRet
				Dim itemSalesTaxGrpRet As QBFC5Lib.IItemSalesTaxGroupRet
				Dim itemSalesTaxRet As QBFC5Lib.IItemSalesTaxRet
				Dim itemServRet As QBFC5Lib.IItemServiceRet
				Dim itemSubtotRet As QBFC5Lib.IItemSubtotalRet
				Dim k As Integer
				Dim qbRecordAndList As QBRecordAndItsList
				Dim dataExtRetList As QBFC5Lib.IDataExtRetList
				' The wrapper is built from the union itself, while the linked files come from the
				' data-extension list picked by the chain below.
				For k = 0 To itemRetList.Count - 1
					itemRet = itemRetList.GetAt(k)
					qbRecordAndList = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBWorkHelper.QBRecordType.Item, itemRet), New ListOfLinkedItems)
					
					If itemRet.orType = QBFC5Lib.ENORItemRet.orirItemDiscountRet Then
						itemDiscRet = itemRet.ItemDiscountRet
						dataExtRetList = itemDiscRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemFixedAssetRet Then 
						itemFixRet = itemRet.ItemFixedAssetRet
						dataExtRetList = itemFixRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemGroupRet Then 
						itemGrpRet = itemRet.ItemGroupRet
						dataExtRetList = itemGrpRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemInventoryAssemblyRet Then 
						itemInvAssRet = itemRet.ItemInventoryAssemblyRet
						dataExtRetList = itemInvAssRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemInventoryRet Then 
						itemInvRet = itemRet.ItemInventoryRet
						dataExtRetList = itemInvRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemNonInventoryRet Then 
						itemNonInvRet = itemRet.ItemNonInventoryRet
						dataExtRetList = itemNonInvRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemOtherChargeRet Then 
						itemOtheChrgRet = itemRet.ItemOtherChargeRet
						dataExtRetList = itemOtheChrgRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemPaymentRet Then 
						itemPayRet = itemRet.ItemPaymentRet
						dataExtRetList = itemPayRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemSalesTaxGroupRet Then 
						itemSalesTaxGrpRet = itemRet.ItemSalesTaxGroupRet
						dataExtRetList = itemSalesTaxGrpRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemSalesTaxRet Then 
						itemSalesTaxRet = itemRet.ItemSalesTaxRet
						dataExtRetList = itemSalesTaxRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemServiceRet Then 
						itemServRet = itemRet.ItemServiceRet
						dataExtRetList = itemServRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirItemSubtotalRet Then 
						itemSubtotRet = itemRet.ItemSubtotalRet
						dataExtRetList = itemSubtotRet.DataExtRetList
					ElseIf itemRet.orType = QBFC5Lib.ENORItemRet.orirNone Then
					End If
					
					' Receives the data-extension list chosen by the orType chain for this
					' element.
					ReadLinkedFiles(dataExtRetList, qbRecordAndList.GetListOfLinkedFiles)
					
					lbx_Result.Items.Add(qbRecordAndList)
				Next 
				
				' The same cap test as in the other branches, applied to the number of item union
				' entries.
				If itemRetList.Count = INT_MAX_SEARCH_RESULT Then
					ShowLargeNoticeWindow("Too many records found under current criteria: the list shown is not a complete search result." & vbCrLf & vbCrLf & "Please, narrow down the criteria to show a complete list.")
				End If
				
			ElseIf (enmQBRecordType = QBWorkHelper.QBRecordType.Account) Then 
				' Account records follow the vendor pattern exactly, with no union to unpack.
				AppendListSearch(querySetMgr, QBWorkHelper.QBRecordType.Account)
				querySetMgrResponse = querySessionMgr.DoRequests(querySetMgr)
				querySetResponse = querySetMgrResponse.ResponseList.GetAt(0)
				
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
				
				lbx_Result.Items.Clear()
				Me.Cursor = System.Windows.Forms.Cursors.Default
				
				If Not CheckListResponseCode(querySetResponse.StatusCode, enmQBRecordType.ToString) Then
					Exit Sub
				End If
				
				Dim accountRetList As QBFC5Lib.IAccountRetList = querySetResponse.Detail
				Dim accountRet As QBFC5Lib.IAccountRet
				Dim l As Integer
				Dim qbRecordAndList As QBRecordAndItsList
				For l = 0 To accountRetList.Count - 1
					accountRet = accountRetList.GetAt(l)
					qbRecordAndList = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBWorkHelper.QBRecordType.Account, accountRet), New ListOfLinkedItems)
					
					ReadLinkedFiles(accountRet.DataExtRetList, qbRecordAndList.GetListOfLinkedFiles)
					
					lbx_Result.Items.Add(qbRecordAndList)
				Next 
				
				If accountRetList.Count = INT_MAX_SEARCH_RESULT Then
					ShowLargeNoticeWindow("Too many records found under current criteria: the list shown is not a complete search result." & vbCrLf & vbCrLf & "Please, narrow down the criteria to show a complete list.")
				End If
				
				
			ElseIf (enmQBRecordType = QBWorkHelper.QBRecordType.Employee) Then 
				' Employee records follow the same pattern as vendors and accounts.
				AppendListSearch(querySetMgr, QBWorkHelper.QBRecordType.Employee)
				querySetMgrResponse = querySessionMgr.DoRequests(querySetMgr)
				querySetResponse = querySetMgrResponse.ResponseList.GetAt(0)
				
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
				
				lbx_Result.Items.Clear()
				Me.Cursor = System.Windows.Forms.Cursors.Default
				
				If Not CheckListResponseCode(querySetResponse.StatusCode, enmQBRecordType.ToString) Then
					Exit Sub
				End If
				
				Dim employeeRetList As QBFC5Lib.IEmployeeRetList = querySetResponse.Detail
				Dim employeeRet As QBFC5Lib.IEmployeeRet
				Dim m As Integer
				Dim qbRecordAndList As QBRecordAndItsList
				For m = 0 To employeeRetList.Count - 1
					employeeRet = employeeRetList.GetAt(m)
					qbRecordAndList = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBWorkHelper.QBRecordType.Employee, employeeRet), New ListOfLinkedItems)
					
					ReadLinkedFiles(employeeRet.DataExtRetList, qbRecordAndList.GetListOfLinkedFiles)
					
					lbx_Result.Items.Add(qbRecordAndList)
				Next 
				
				If employeeRetList.Count = INT_MAX_SEARCH_RESULT Then
					ShowLargeNoticeWindow("Too many records found under current criteria: the list shown is not a complete search result." & vbCrLf & vbCrLf & "Please, narrow down the criteria to show a complete list.")
				End If
				
			ElseIf (enmQBRecordType = QBWorkHelper.QBRecordType.OtherName) Then 
				' Other-name records follow the same pattern; only the list interface differs.
				AppendListSearch(querySetMgr, QBWorkHelper.QBRecordType.OtherName)
				querySetMgrResponse = querySessionMgr.DoRequests(querySetMgr)
				querySetResponse = querySetMgrResponse.ResponseList.GetAt(0)
				
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
				
				lbx_Result.Items.Clear()
				Me.Cursor = System.Windows.Forms.Cursors.Default
				
				If Not CheckListResponseCode(querySetResponse.StatusCode, enmQBRecordType.ToString) Then
					Exit Sub
				End If
				
				Dim otherNmRetList_Renamed As QBFC5Lib.IOtherNameRetList = querySetResponse.Detail
				Dim otherNmRet As QBFC5Lib.IOtherNameRet
				Dim n As Integer
				Dim qbRecordAndList As QBRecordAndItsList
				For n = 0 To otherNmRetList_Renamed.Count - 1
					otherNmRet = otherNmRetList_Renamed.GetAt(n)
					qbRecordAndList = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBWorkHelper.QBRecordType.OtherName, otherNmRet), New ListOfLinkedItems)
					
					ReadLinkedFiles(otherNmRet.DataExtRetList, qbRecordAndList.GetListOfLinkedFiles)
					
					lbx_Result.Items.Add(qbRecordAndList)
				Next 
				
				If otherNmRetList_Renamed.Count = INT_MAX_SEARCH_RESULT Then
					ShowLargeNoticeWindow("Too many records found under current criteria: the list shown is not a complete search result." & vbCrLf & vbCrLf & "Please, narrow down the criteria to show a complete list.")
				End If
				
			End If
			
			' Restores the cursor on every path that leaves the branch chain, including a record
			' type matched by none of the branches.
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			' Selects the first result only when there is one, because SetSelected(0, True) on an
			' empty list box throws.
			If lbx_Result.Items.Count <> 0 Then
				lbx_Result.SetSelected(0, True)
			End If
			
		Catch ex As System.Exception
			' Ends the session only when BeginSession succeeded and no branch has ended it yet. A
			' failure inside BeginSession itself was already cleaned up by the inner handler.
			If bolConnectionOpen Then
				querySessionMgr.EndSession()
				querySessionMgr.CloseConnection()
				bolConnectionOpen = False
			End If
			
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			' Sorts failures by the start of the exception message. The expected connection
			' failure gets a short notice; anything else shows the raw message along with its own
			' tag.
			If ex.Message.StartsWith("If QuickBooks is not running,") Then
				ShowSmallNoticeWindow("QuickBooks Company File is not openned. [FTLS-211]")
			Else
				ShowLargeNoticeWindow("Unexpected error has occurred. [FTLS-212]" & vbCrLf & ex.Message)
			End If
		End Try
		
	End Sub
	
End Class
