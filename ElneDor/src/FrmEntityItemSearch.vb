' Looks up customers, vendors, both, or items in QuickBooks through the QBFC library by matching
' typed text, and hands the chosen record back to the form that owns this dialog. PassParameters
' fixes the search mode, which then drives the caption, the query built in btn_Search_Click, and
' the mode reported with the result. Each search opens a connection and session, sends one message
' set, closes both once the response arrives, and fills the list with QBRecordItem objects.
' cbolConnectionOpen records whether a session is live so the error handler knows whether to close
' it. Picking a row shows its detail text, and Select or a double-click passes the item to the
' owner, which must be a FrmTxnListSearch.
Imports QBFC5Lib
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
''' <summary>
''' The result goes back by calling the owner's ReceiveEntitySearchResult rather than through a
''' property, so the caller must set Owner before showing this form.
''' </summary>
Friend Class FrmEntityItemSearch
    Inherits System.Windows.Forms.Form
#Region "Constructors"
    ''' <summary>
    ''' Chooses which QuickBooks list is queried. The same value is sent back to the owner with the
    ''' selected record so it can tell what kind of record it received.
    ''' </summary>
    Public Enum EntityItemSearchMode
        CustomerName
        VendorName
        ''' <summary>
        ''' Sends a customer query and a vendor query in one message set and merges both result
        ''' lists into the same list box.
        ''' </summary>
        CustomerVendorName
        ItemName
    End Enum
    ''' <summary>
    ''' Holds CustomerName, the enum's zero value, until PassParameters is called. The search
    ''' handler and both hand-off paths read it.
    ''' </summary>
    Dim enmSearchMode As EntityItemSearchMode
    '-----
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region
#Region "Privates"
    ''' <summary>
    ''' True only between a successful BeginSession and the matching CloseConnection. The catch
    ''' block in btn_Search_Click reads it to decide whether a session must be ended before the
    ''' error is reported.
    ''' </summary>
    Private cbolConnectionOpen As Boolean
#End Region
    ''' <summary>
    ''' Must be called before the form is shown, because it sets the mode together with the caption
    ''' and label that match it. A value outside the four members leaves the caption and label
    ''' unchanged while still storing the mode.
    ''' </summary>
    Public Sub PassParameters(ByVal enmMode As EntityItemSearchMode)
        enmSearchMode = enmMode
        If enmSearchMode = EntityItemSearchMode.CustomerName Then
            Me.Text = "Customer Search"
            lbl_Name.Text = "Customer Name"
        ElseIf enmSearchMode = EntityItemSearchMode.VendorName Then
            Me.Text = "Vendor Search"
            lbl_Name.Text = "Vendor Name"
        ElseIf enmSearchMode = EntityItemSearchMode.CustomerVendorName Then
            Me.Text = "Customer/Vendor Search"
            lbl_Name.Text = "Customer/Vendor"
        ElseIf enmSearchMode = EntityItemSearchMode.ItemName Then
            Me.Text = "Item Search"
            lbl_Name.Text = "Item Name"
        End If
    End Sub
#Region "Search Result(s)"
    ''' <summary>
    ''' Load runs when the form is first shown, so the list and the Select button start disabled
    ''' until a search succeeds.
    ''' </summary>
    Private Sub EntitySearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ResetTheForm()
    End Sub
    Private Sub ResetTheForm()
        'Reset the form.
        cbx_Option.ResetText()
        tbx_Name.ResetText()
        ' The list stays disabled until a search returns status 0, so nothing can be picked before
        ' results exist.
        lbx_Result.Enabled = False
        btn_Select.Enabled = False
    End Sub
    '-----
    Private Sub ClearTheTable()
        'Clear the table/textbox.
        btn_Select.Enabled = False
        ' Used after an empty or unexpected response so that rows and detail text from an earlier
        ' search do not stay next to the notice.
        lbx_Result.Items.Clear()
        tbx_SelectedItemDetail.Clear()
    End Sub
    '-----
    Private Sub lbx_Result_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbx_Result.SelectedValueChanged
        ' An index of -1 means no row is selected, as happens right after Items.Clear(), so Select
        ' is turned off.
        If lbx_Result.SelectedIndex.ToString() = -1 Then
            btn_Select.Enabled = False
        Else
            btn_Select.Enabled = True
            ' Every row that btn_Search_Click adds is a QBRecordItem, so the cast holds, and its
            ' GetDetailInfo text fills the detail box.
            tbx_SelectedItemDetail.Text = DirectCast(lbx_Result.SelectedItem, QBRecordItem).GetDetailInfo()
        End If
    End Sub
#End Region
#Region "Buttons"
    ''' <summary>
    ''' Validates the input, makes one round trip to QuickBooks, and rebuilds the result list. Every
    ''' path either fills the list or leaves it cleared with a notice shown.
    ''' </summary>
    Private Sub btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        ' Both guards clear and disable the list before the notice, so results from an earlier
        ' search cannot be picked after invalid input.
        If tbx_Name.Text = "" Then
            lbx_Result.Items.Clear()
            lbx_Result.Enabled = False
            ShowSmallNoticeWindow("Name field is empty.")
        ElseIf cbx_Option.SelectedIndex = -1 Then
            lbx_Result.Items.Clear()
            lbx_Result.Enabled = False
            ShowSmallNoticeWindow("Please select search option.")
        Else
            ' Declared outside the Try so the catch block can reach it. The catch block only uses
            ' it when cbolConnectionOpen is True, which means it was assigned and opened.
            Dim mySessionManager As QBSessionManager
            Dim i As Integer
            Try
                mySessionManager = New QBSessionManager
                mySessionManager.OpenConnection("", "SourceLink")
                ' If BeginSession throws, a connection exists but no session does, so only
                ' CloseConnection runs. Rethrowing sends control to the outer catch with
                ' cbolConnectionOpen still False, so no second close is attempted.
                Try
                    mySessionManager.BeginSession("", ENOpenMode.omDontCare)
                Catch
                    mySessionManager.CloseConnection()
                    Throw
                End Try
                ' Set only after both the connection and the session are open.
                cbolConnectionOpen = True
                ' Builds a message set for the US edition at qbXML version 3.0. Every request in
                ' this handler is appended to this one set.
                Dim myMsgSetRequest As IMsgSetRequest = mySessionManager.CreateMsgSetRequest("US", 3, 0)
                myMsgSetRequest.ClearRequests()
                ' roeStop tells QuickBooks to stop processing the remaining requests in the set
                ' once one fails. Only the combined mode sends more than one request.
                myMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop
                If enmSearchMode = EntityItemSearchMode.CustomerName Then
                    Dim CustomerQueryRq As ICustomerQuery = myMsgSetRequest.AppendCustomerQueryRq()
                    ' The option text must equal one of these four strings exactly. If none
                    ' matches, the query is sent with no name restriction. "Exactly..." uses
                    ' FullNameList for an exact full-name lookup, while the other options set a
                    ' NameFilter with the chosen match criterion. Within the list query these are
                    ' alternatives, so only one of them is set.
                    If (cbx_Option.SelectedItem = "Exactly...") Then
                        CustomerQueryRq.ORCustomerListQuery.FullNameList.Add(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Start with...") Then
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Contains...") Then
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Ends with...") Then
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    End If
                    ' DoRequests blocks until QuickBooks answers. The single appended request is
                    ' at index 0 of the response list.
                    Dim myMsgSetResponse As IMsgSetResponse = mySessionManager.DoRequests(myMsgSetRequest)
                    Dim response As IResponse = myMsgSetResponse.ResponseList.GetAt(0)
                    ' The session and connection close as soon as the response is in hand, before
                    ' any UI work. Clearing the flag keeps the catch block from closing them again
                    ' if reading the response throws.
                    mySessionManager.EndSession()
                    mySessionManager.CloseConnection()
                    cbolConnectionOpen = False
                    lbx_Result.Items.Clear()
                    ' Status 0 means records came back. Both 1 and 500 are treated as no match,
                    ' and any other code as an unexpected answer. Each non-zero case shows a modal
                    ' notice, clears the list and exits, so the loop below runs only on status 0.
                    If response.StatusCode = 0 Then
                        lbx_Result.Enabled = True
                        btn_Select.Enabled = True
                    ElseIf response.StatusCode = 1 Or response.StatusCode = 500 Then
                        ShowSmallNoticeWindow("No record found in QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    Else
                        ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    End If
                    ' Detail is cast to the list type matching the customer request. Each record
                    ' becomes a QBRecordItem tagged as a customer, with FullName as its name and
                    ' ListID as its identifier.
                    Dim CustomerRetList As ICustomerRetList = response.Detail
                    For i = 0 To CustomerRetList.Count - 1
                        Dim CustomerRet As ICustomerRet = CustomerRetList.GetAt(i)
                        Dim CustomerInfo As New QBRecordItem
                        CustomerInfo.SetQBRecordMode(QBWorkHelper.QBRecordType.Customer)
                        CustomerInfo.SetEntityName(CustomerRet.FullName.GetValue())
                        CustomerInfo.SetListTxnID(CustomerRet.ListID.GetValue())
                        ' The company name, creation date and balance are optional in the
                        ' response. Each is copied only when QuickBooks returned it, so an item's
                        ' field stays unset otherwise.
                        If Not CustomerRet.CompanyName Is Nothing Then CustomerInfo.SetMisFieldOne(CustomerRet.CompanyName.GetValue())
                        ' The creation time is cut down to a short date string in the current
                        ' culture, so the time of day is dropped.
                        If Not CustomerRet.TimeCreated Is Nothing Then CustomerInfo.SetMisFieldTwo(CustomerRet.TimeCreated.GetValue().ToShortDateString())
                        If Not CustomerRet.TotalBalance Is Nothing Then CustomerInfo.SetMisFieldThree(CustomerRet.TotalBalance.GetAsString())
                        lbx_Result.Items.Add(CustomerInfo)
                    Next i
                ElseIf enmSearchMode = EntityItemSearchMode.VendorName Then
                    ' Follows the same flow as the customer branch, but against the vendor list.
                    Dim VendorQueryRq As IVendorQuery = myMsgSetRequest.AppendVendorQueryRq()
                    If (cbx_Option.SelectedItem = "Exactly...") Then
                        VendorQueryRq.ORVendorListQuery.FullNameList.Add(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Start with...") Then
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Contains...") Then
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Ends with...") Then
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    End If
                    Dim myMsgSetResponse As IMsgSetResponse = mySessionManager.DoRequests(myMsgSetRequest)
                    Dim response As IResponse = myMsgSetResponse.ResponseList.GetAt(0)
                    mySessionManager.EndSession()
                    mySessionManager.CloseConnection()
                    cbolConnectionOpen = False
                    lbx_Result.Items.Clear()
                    If response.StatusCode = 0 Then
                        lbx_Result.Enabled = True
                        btn_Select.Enabled = True
                    ElseIf response.StatusCode = 1 Or response.StatusCode = 500 Then
                        ShowSmallNoticeWindow("No record found in QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    Else
                        ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    End If
                    Dim VendorRetList As IVendorRetList = response.Detail
                    ' Vendors are labelled by Name rather than FullName, and carry Balance as the
                    ' third field.
                    For i = 0 To VendorRetList.Count - 1
                        Dim VendorRet As IVendorRet = VendorRetList.GetAt(i)
                        Dim VendorInfo As New QBRecordItem
                        VendorInfo.SetQBRecordMode(QBWorkHelper.QBRecordType.Vendor)
                        VendorInfo.SetEntityName(VendorRet.Name.GetValue())
                        VendorInfo.SetListTxnID(VendorRet.ListID.GetValue())
                        If Not VendorRet.CompanyName Is Nothing Then VendorInfo.SetMisFieldOne(VendorRet.CompanyName.GetValue())
                        If Not VendorRet.TimeCreated Is Nothing Then VendorInfo.SetMisFieldTwo(VendorRet.TimeCreated.GetValue().ToShortDateString())
                        If Not VendorRet.Balance Is Nothing Then VendorInfo.SetMisFieldThree(VendorRet.Balance.GetAsString())
                        lbx_Result.Items.Add(VendorInfo)
                    Next i
                ElseIf enmSearchMode = EntityItemSearchMode.CustomerVendorName Then
                    ' The customer request is appended first and the vendor request second, so
                    ' response 0 answers the customer query and response 1 answers the vendor
                    ' query.
                    Dim CustomerQueryRq As ICustomerQuery = myMsgSetRequest.AppendCustomerQueryRq()
                    Dim VendorQueryRq As IVendorQuery = myMsgSetRequest.AppendVendorQueryRq()
                    ' The same criterion and text go to both queries, so one name search covers
                    ' both lists.
                    If (cbx_Option.SelectedItem = "Exactly...") Then
                        CustomerQueryRq.ORCustomerListQuery.FullNameList.Add(tbx_Name.Text)
                        VendorQueryRq.ORVendorListQuery.FullNameList.Add(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Start with...") Then
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Contains...") Then
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Ends with...") Then
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                        CustomerQueryRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                        VendorQueryRq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    End If
                    Dim myMsgSetResponse As IMsgSetResponse = mySessionManager.DoRequests(myMsgSetRequest)
                    ' Both responses are read before the session closes. Each one keeps its own
                    ' status and detail.
                    Dim resp1 As IResponse = myMsgSetResponse.ResponseList.GetAt(0)
                    Dim resp2 As IResponse = myMsgSetResponse.ResponseList.GetAt(1)
                    mySessionManager.EndSession()
                    mySessionManager.CloseConnection()
                    cbolConnectionOpen = False
                    lbx_Result.Items.Clear()
                    ' Results are shown if either list matched. The search is reported as finding
                    ' nothing only when both responses carry 1, or both carry 500. Every other
                    ' pairing without a 0 goes to the unexpected-answer notice.
                    If resp1.StatusCode = 0 Or resp2.StatusCode = 0 Then
                        lbx_Result.Enabled = True
                        btn_Select.Enabled = True
                    ElseIf (resp1.StatusCode = 1 And resp2.StatusCode = 1) Or (resp1.StatusCode = 500 And resp2.StatusCode = 500) Then
                        ShowSmallNoticeWindow("No record found in QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    Else
                        ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    End If
                    ' When only one list matched, the other response can have no Detail, so each
                    ' list is read only if it is present. Customers are added before vendors, so
                    ' the first row selected below is a customer whenever any customer matched.
                    If Not resp1.Detail Is Nothing Then
                        Dim CustomerRetList As ICustomerRetList = resp1.Detail
                        For i = 0 To CustomerRetList.Count - 1
                            Dim CustomerRet As ICustomerRet = CustomerRetList.GetAt(i)
                            Dim CustomerInfo As New QBRecordItem
                            CustomerInfo.SetQBRecordMode(QBWorkHelper.QBRecordType.Customer)
                            CustomerInfo.SetEntityName(CustomerRet.FullName.GetValue())
                            CustomerInfo.SetListTxnID(CustomerRet.ListID.GetValue())
                            If Not CustomerRet.CompanyName Is Nothing Then CustomerInfo.SetMisFieldOne(CustomerRet.CompanyName.GetValue())
                            If Not CustomerRet.TimeCreated Is Nothing Then CustomerInfo.SetMisFieldTwo(CustomerRet.TimeCreated.GetValue().ToShortDateString())
                            If Not CustomerRet.Balance Is Nothing Then CustomerInfo.SetMisFieldThree(CustomerRet.Balance.GetAsString())
                            lbx_Result.Items.Add(CustomerInfo)
                        Next i
                    End If
                    ' Vendor rows follow the customer rows and use the same field layout as the
                    ' vendor-only branch.
                    If Not resp2.Detail Is Nothing Then
                        Dim VendorRetList As IVendorRetList = resp2.Detail
                        For i = 0 To VendorRetList.Count - 1
                            Dim VendorRet As IVendorRet = VendorRetList.GetAt(i)
                            Dim VendorInfo As New QBRecordItem
                            VendorInfo.SetQBRecordMode(QBWorkHelper.QBRecordType.Vendor)
                            VendorInfo.SetEntityName(VendorRet.Name.GetValue())
                            VendorInfo.SetListTxnID(VendorRet.ListID.GetValue())
                            If Not VendorRet.CompanyName Is Nothing Then VendorInfo.SetMisFieldOne(VendorRet.CompanyName.GetValue())
                            If Not VendorRet.TimeCreated Is Nothing Then VendorInfo.SetMisFieldTwo(VendorRet.TimeCreated.GetValue().ToShortDateString())
                            If Not VendorRet.Balance Is Nothing Then VendorInfo.SetMisFieldThree(VendorRet.Balance.GetAsString())
                            lbx_Result.Items.Add(VendorInfo)
                        Next i
                    End If
                ElseIf enmSearchMode = EntityItemSearchMode.ItemName Then
                    '----------------------------------------
                    Dim ItemQueryRq As IItemQuery = myMsgSetRequest.AppendItemQueryRq()
                    '----------------------------------------
                    If (cbx_Option.SelectedItem = "Exactly...") Then
                        ' Items use the generic ORListQuery, with the same choice between an exact
                        ' full-name lookup and a filter as the entity queries.
                        ItemQueryRq.ORListQuery.FullNameList.Add(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Start with...") Then
                        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Contains...") Then
                        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    ElseIf (cbx_Option.SelectedItem = "Ends with...") Then
                        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_Name.Text)
                    End If
                    Dim myMsgSetResponse As IMsgSetResponse = mySessionManager.DoRequests(myMsgSetRequest)
                    ' Only one request was appended, so its answer is at index 0.
                    Dim response As IResponse = myMsgSetResponse.ResponseList.GetAt(0)
                    mySessionManager.EndSession()
                    mySessionManager.CloseConnection()
                    cbolConnectionOpen = False
                    lbx_Result.Items.Clear()
                    If response.StatusCode = 0 Then
                        lbx_Result.Enabled = True
                        btn_Select.Enabled = True
                    ElseIf response.StatusCode = 1 Or response.StatusCode = 500 Then
                        ShowSmallNoticeWindow("No record found in QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    Else
                        ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        ClearTheTable()
                        Exit Sub
                    End If
                    ' Each element holds exactly one kind of item record. ortype tells which one,
                    ' and the chain below reads only that property.
                    Dim ORItemRetList As IORItemRetList
                    ORItemRetList = response.Detail
                    '----------------------------------------
                    For i = 0 To ORItemRetList.Count - 1
                        Dim ORItemRetListElement As IORItemRet = ORItemRetList.GetAt(i)
                        '----------------------------------------
                        Dim strType As String = ORItemRetListElement.Type.GetAsString()
                        '----------------------------------------
                        Dim strEntityName As String = ""
                        ' Name, description, account and ListID start empty. Any item kind the
                        ' chain does not handle, including orirNone, keeps them empty and is
                        ' skipped by the check that follows.
                        Dim strEntityDesc As String = ""
                        Dim strAccountName As String = ""
                        Dim strListID As String = ""
                        '----------------------------------------
                        If ORItemRetListElement.ortype = ENORItemRet.orirItemDiscountRet Then
                            Dim ItemDiscountRet As IItemDiscountRet = ORItemRetListElement.ItemDiscountRet
                            ' Discount, inventory, inventory assembly, non-inventory, other charge
                            ' and service items take FullName. Fixed asset, group, payment, sales
                            ' tax group, sales tax and subtotal items take Name.
                            strEntityName = ItemDiscountRet.FullName.GetValue()
                            strListID = ItemDiscountRet.ListID.GetValue()
                            '----------------------------------------
                            If Not ItemDiscountRet.AccountRef Is Nothing Then strAccountName = ItemDiscountRet.AccountRef.FullName.GetValue()
                            If Not ItemDiscountRet.ItemDesc Is Nothing Then strEntityDesc = ItemDiscountRet.ItemDesc.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemFixedAssetRet Then
                            ' Fixed asset items supply only a name and ListID, so the account and
                            ' description fields stay empty.
                            Dim ItemFixedAssetRet As IItemFixedAssetRet = ORItemRetListElement.ItemFixedAssetRet
                            strEntityName = ItemFixedAssetRet.Name.GetValue()
                            strListID = ItemFixedAssetRet.ListID.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemGroupRet Then
                            Dim ItemGroupRet As IItemGroupRet = ORItemRetListElement.ItemGroupRet
                            strEntityName = ItemGroupRet.Name.GetValue()
                            strListID = ItemGroupRet.ListID.GetValue()
                            '----------------------------------------
                            If Not ItemGroupRet.ItemDesc Is Nothing Then strEntityDesc = ItemGroupRet.ItemDesc.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemInventoryAssemblyRet Then
                            ' Assembly, inventory, non-inventory, other charge and service items
                            ' likewise supply only a name and ListID.
                            Dim ItemInventoryAssemblyRet As IItemInventoryAssemblyRet = ORItemRetListElement.ItemInventoryAssemblyRet
                            strEntityName = ItemInventoryAssemblyRet.FullName.GetValue()
                            strListID = ItemInventoryAssemblyRet.ListID.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemInventoryRet Then
                            Dim ItemInventoryRet As IItemInventoryRet = ORItemRetListElement.ItemInventoryRet
                            strEntityName = ItemInventoryRet.FullName.GetValue()
                            strListID = ItemInventoryRet.ListID.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemNonInventoryRet Then
                            Dim ItemNonInventoryRet As IItemNonInventoryRet = ORItemRetListElement.ItemNonInventoryRet
                            strEntityName = ItemNonInventoryRet.FullName.GetValue()
                            strListID = ItemNonInventoryRet.ListID.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemOtherChargeRet Then
                            Dim ItemOtherChargeRet As IItemOtherChargeRet = ORItemRetListElement.ItemOtherChargeRet
                            strEntityName = ItemOtherChargeRet.FullName.GetValue()
                            strListID = ItemOtherChargeRet.ListID.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemPaymentRet Then
                            Dim ItemPaymentRet As IItemPaymentRet = ORItemRetListElement.ItemPaymentRet
                            strEntityName = ItemPaymentRet.Name.GetValue()
                            strListID = ItemPaymentRet.ListID.GetValue()
                            '----------------------------------------
                            If Not ItemPaymentRet.ItemDesc Is Nothing Then strEntityDesc = ItemPaymentRet.ItemDesc.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemSalesTaxGroupRet Then
                            Dim ItemSalesTaxGroupRet As IItemSalesTaxGroupRet = ORItemRetListElement.ItemSalesTaxGroupRet
                            strEntityName = ItemSalesTaxGroupRet.Name.GetValue()
                            strListID = ItemSalesTaxGroupRet.ListID.GetValue()
                            '----------------------------------------
                            If Not ItemSalesTaxGroupRet.ItemDesc Is Nothing Then strEntityDesc = ItemSalesTaxGroupRet.ItemDesc.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemSalesTaxRet Then
                            Dim ItemSalesTaxRet As IItemSalesTaxRet = ORItemRetListElement.ItemSalesTaxRet
                            strEntityName = ItemSalesTaxRet.Name.GetValue()
                            strListID = ItemSalesTaxRet.ListID.GetValue()
                            '----------------------------------------
                            If Not ItemSalesTaxRet.ItemDesc Is Nothing Then strEntityDesc = ItemSalesTaxRet.ItemDesc.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemServiceRet Then
                            Dim ItemServiceRet As IItemServiceRet = ORItemRetListElement.ItemServiceRet
                            strEntityName = ItemServiceRet.FullName.GetValue()
                            strListID = ItemServiceRet.ListID.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirItemSubtotalRet Then
                            Dim ItemSubtotalRet As IItemSubtotalRet = ORItemRetListElement.ItemSubtotalRet
                            strEntityName = ItemSubtotalRet.Name.GetValue()
                            strListID = ItemSubtotalRet.ListID.GetValue()
                            '----------------------------------------
                            If Not ItemSubtotalRet.ItemDesc Is Nothing Then strEntityDesc = ItemSubtotalRet.ItemDesc.GetValue()
                            '----------------------------------------
                        ElseIf ORItemRetListElement.ortype = ENORItemRet.orirNone Then
                            'Skip
                        End If
                        '----------------------------------------
                        If strEntityName = "" Or strListID = "" Then
                            'Do nothing.
                        Else
                            '----------------------------------------
                            Dim ItemInfo As New QBRecordItem
                            '----------------------------------------
                            ItemInfo.SetQBRecordMode(QBWorkHelper.QBRecordType.Item)
                            ' Item rows use the three spare fields differently from entity rows.
                            ' Field one holds the type text from the element, field two the
                            ' account name, and field three the description, with empty text where
                            ' an item kind supplies none.
                            ItemInfo.SetEntityName(strEntityName)
                            ItemInfo.SetListTxnID(strListID)
                            ItemInfo.SetMisFieldOne(strType)
                            ItemInfo.SetMisFieldTwo(strAccountName)
                            ItemInfo.SetMisFieldThree(strEntityDesc)
                            '----------------------------------------
                            lbx_Result.Items.Add(ItemInfo)
                        End If
                    Next i
                End If
                ' Selecting the first row raises SelectedValueChanged, which fills the detail box.
                ' If every returned item was skipped, the list stays empty and no row is selected.
                If lbx_Result.Items.Count <> 0 Then
                    lbx_Result.SetSelected(0, True)
                End If
                '-----
            Catch exc As System.Exception
                ' Runs for any exception in the search, including a failed connection or a
                ' rethrown BeginSession failure. The session is ended only while the flag says it
                ' is open, and the flag is cleared first.
                If cbolConnectionOpen = True Then
                    cbolConnectionOpen = False
                    'Problem has perhaps occurred and the connection is closed before end of session
                    mySessionManager.EndSession()
                    mySessionManager.CloseConnection()
                End If
                ' Leaves the form in the same disabled state as a search with invalid input before
                ' the user is told.
                lbx_Result.Items.Clear()
                lbx_Result.Enabled = False
                btn_Select.Enabled = False
                ShowSmallNoticeWindow("Unexpected error has occurred.")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sends the selected QBRecordItem and the current mode to the owner, then closes the dialog
    ''' with OK. The implicit conversion of Owner throws if the owner is some other form type.
    ''' </summary>
    Private Sub btn_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Select.Click
        If lbx_Result.SelectedItem Is Nothing Then
            'Do nothing.
        Else
            Dim OwnerForm As FrmTxnListSearch = Owner
            OwnerForm.ReceiveEntitySearchResult(lbx_Result.SelectedItem, enmSearchMode)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Hands back the same result as Select, but only hides the form and reactivates the owner. The
    ''' instance and its results stay alive for a later Show, and DialogResult is left unchanged.
    ''' </summary>
    Private Sub lbx_Result_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbx_Result.DoubleClick
        If lbx_Result.SelectedItem Is Nothing Then
            'Do nothing.
        Else
            Dim OwnerForm As FrmTxnListSearch = Owner
            OwnerForm.ReceiveEntitySearchResult(lbx_Result.SelectedItem, enmSearchMode)
            Me.Visible = False
            Me.Owner.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Runs after both Select and Close, handing focus back to the owner, so it relies on Owner
    ''' being set.
    ''' </summary>
    Private Sub EntityItemSearch_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Owner.Activate()
    End Sub
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        ' Closing this way sends nothing to the owner.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each notice is shown modally with this form as owner, so the code after the call waits until
    ''' the user dismisses it.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)
        Dim frmSmallNotice As New FrmSmallNotice
        ' Making this form the owner keeps the notice above the dialog, and TopMost also keeps it
        ' above other windows.
        Me.AddOwnedForm(frmSmallNotice)
        frmSmallNotice.Text = "Warning"
        frmSmallNotice.TopMost = True
        frmSmallNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmSmallNotice.StartPosition = FormStartPosition.CenterScreen
        frmSmallNotice.Label.Text = strMessage
        frmSmallNotice.MinimizeBox = False
        frmSmallNotice.MaximizeBox = False
        frmSmallNotice.ShowDialog(Me)
    End Sub
#End Region
End Class
