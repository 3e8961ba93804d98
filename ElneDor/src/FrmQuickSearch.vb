' Looks up QuickBooks records of one chosen type through the QBFC SDK and hands the record the
' user picks back to the owning FrmSLBase. Picking a type in cbx_Record sets enmQBRecordMode and
' decides which inputs can be used: a name prefix for the six list types, a reference number or a
' single transaction date for most transaction types, and only a date for four types.
' btn_Search_Click reads that mode, opens a session, sends one query, closes the session and fills
' lbx_Result with QBRecordAndItsList entries. For each entry, ReadLinkedFiles fills the link list
' from the data extensions LinkedFile01 to LinkedFile10. Selecting an entry shows its detail text,
' and Select or a double click passes the entry to the owner and closes this form; every notice
' goes through ShowSmallNoticeWindow, which blocks until it is dismissed.
Option Explicit On

Imports QBFC5Lib



''' <summary>
''' The form expects to be shown with an owner of type FrmSLBase. Both selection handlers cast Owner
''' to that type and call its ShowGeminiWithNewlySearchedQBRecordAndList, so a selection throws if
''' the form is shown unowned or under another form type. All QuickBooks access happens inside
''' btn_Search_Click; the other members manage controls, parse link data or show notices.
''' </summary>
Public Class FrmQuickSearch

    ''' <summary>
    ''' InitializeComponent creates the designer controls, such as cbx_Record, lbx_Result and the
    ''' search inputs. It must run before any handler below touches them, and MyBase.New sets up the
    ''' underlying Form first.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Constants, Internal Variables"

    ''' <summary>
    ''' This is the number of link slots read for each record, and it equals the ten names in
    ''' STR_DATAEXT_NAME_LINE. ReadLinkedFiles indexes that array with 0 to INT_MAX_NUM - 1, so
    ''' raising this value without adding names would make STR_DATAEXT_NAME_LINE(10) throw
    ''' IndexOutOfRangeException. SearchDataExt also uses it as the upper bound of its loop.
    ''' </summary>
    Const INT_MAX_NUM As Integer = 10
    ''' <summary>
    ''' ReadLinkedFiles searches these data extension names in array order, one slot per outer pass.
    ''' Each stored value is expected as flag|number|path. Only the first slot, LinkedFile01, gives
    ''' the flag N its meaning of "no links"; in every later slot an N is handled like any other
    ''' flag.
    ''' </summary>
    Friend STR_DATAEXT_NAME_LINE() As String = { _
                 "LinkedFile01", "LinkedFile02", "LinkedFile03", "LinkedFile04", _
                 "LinkedFile05", "LinkedFile06", "LinkedFile07", "LinkedFile08", _
                 "LinkedFile09", "LinkedFile10"}

    ''' <summary>
    ''' These record type names fill cbx_Record in Load. cbx_Record_SelectedIndexChanged maps a
    ''' selection to a QuickSearchMode by comparing exact strings, not by position, so this order
    ''' may differ from the enum. Each spelling must still equal one of the literals in that
    ''' handler, or the selection sets no mode and no labels.
    ''' </summary>
    Private objItemArray() As String = { _
                                        "Invoice", "SalesOrder", "Customer", "Check", _
                                        "PurchaseOrder", "Vendor", "Account", "Bill", _
                                        "BillPaymentCheck", "BillPaymentCreditCard", "CreditCardCharge", "CreditCardCredit", _
                                        "CreditMemo", "Deposit", "Employee", "Estimate", _
                                        "InventoryAdjustment", "Item", "ItemReceipt", _
                                        "JournalEntry", "OtherName", "ReceivePayment", "SalesReceipt", "SalesTaxPaymentCheck", _
                                        "VendorCredit"}

    Dim frmEntitySearch As FrmEntityItemSearch
    Dim frmItemSearch As FrmEntityItemSearch
    ''' <summary>
    ''' Holds the record type the next search queries. cbx_Record_SelectedIndexChanged or
    ''' PassDataIntoQuickSearch writes it, and btn_Search_Click reads it to choose its branch. Until
    ''' one of them runs it holds the enum default 0, which is QuickSearchMode.Invoice.
    ''' </summary>
    Private enmQBRecordMode As QuickSearchMode
    ''' <summary>
    ''' Set True once BeginSession succeeds and set False right after each branch's CloseConnection.
    ''' The Catch in btn_Search_Click reads it to decide whether EndSession and CloseConnection
    ''' still have to be called. It is a field, so its value carries over from one click to the
    ''' next.
    ''' </summary>
    Private bolConnectionOpen As Boolean

#End Region

    ''' <summary>
    ''' Every value except _Empty_ has an ElseIf in cbx_Record_SelectedIndexChanged and one in
    ''' btn_Search_Click. Adding a type therefore means a new objItemArray entry, a branch in both
    ''' methods and a matching QBWorkHelper.QBRecordType tag. _Empty_ is matched by no branch: a
    ''' search in that mode sends no query and leaves lbx_Result as it was.
    ''' </summary>
    Enum QuickSearchMode
        Invoice
        SalesOrder
        Customer
        Check
        PurchaseOrder
        Bill
        Vendor
        BillPaymentCheck
        BillPaymentCreditCard
        Item
        Account
        CreditCardCharge
        CreditCardCredit
        CreditMemo
        Deposit
        Employee
        Estimate
        InventoryAdjustment
        ItemReceipt
        JournalEntry
        OtherName
        ReceivePayment
        SalesReceipt
        SalesTaxPaymentCheck
        VendorCredit
        _Empty_
    End Enum

#Region "Button Click, SelectedItem Changed & Others"

    ''' <summary>
    ''' The click does nothing while no entry is selected. Otherwise the selected entry goes to the
    ''' owner, the form hides, the owner is activated and then this form closes. Hiding before
    ''' Activate lets the owner come to the front while this form is no longer visible.
    ''' </summary>
    Private Sub btn_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Select.Click
        If lbx_Result.SelectedIndex <> -1 Then
            ' The cast to QBRecordAndItsList holds because btn_Search_Click adds only that type to
            ' lbx_Result. The cast to FrmSLBase fails for any other owner type.
            CType(Me.Owner, FrmSLBase).ShowGeminiWithNewlySearchedQBRecordAndList(CType(lbx_Result.SelectedItem, QBRecordAndItsList))
            Me.Visible = False
            Me.Owner.Activate()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' A double click does exactly what btn_Select_Click does, including the guard against an empty
    ''' selection. The two bodies are separate copies, so a change to one has to be made to the
    ''' other as well.
    ''' </summary>
    Private Sub lbx_Result_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbx_Result.DoubleClick
        If lbx_Result.SelectedIndex <> -1 Then
            CType(Me.Owner, FrmSLBase).ShowGeminiWithNewlySearchedQBRecordAndList(CType(lbx_Result.SelectedItem, QBRecordAndItsList))
            Me.Visible = False
            Me.Owner.Activate()
            Me.Close()
        End If
    End Sub


    ' Initial Load, fills the record type list and resets the result text

    Private Sub FrmQuickSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load keeps the form inert until a record type is picked. Both search options, the
        ' reference box, the date picker, Select and Search are disabled, and the detail text is
        ' cleared. cbx_Record_SelectedIndexChanged turns on what the chosen type allows.
        Me.rbn_RefNumber.Enabled = False
        Me.tbx_RefNumber.Enabled = False
        Me.rbn_TxnDate.Enabled = False
        Me.dtp_TxnDate.Enabled = False
        ' The list is cleared before AddRange, so cbx_Record ends up holding exactly the entries
        ' of objItemArray, in that order, whatever the designer put there.
        Me.cbx_Record.Items.Clear()
        Me.cbx_Record.Items.AddRange(objItemArray)
        ' Select stays disabled until a search returns status 0, so nothing can be handed to the
        ' owner before a successful query.
        Me.btn_Select.Enabled = False
        Me.tbx_ResultDetail.ResetText()
        ' Search stays disabled until a type is selected in cbx_Record. A search started from the
        ' UI therefore always runs with a mode set by that handler.
        Me.btn_Search.Enabled = False
    End Sub

    ' After a user changes the record type in the combobox, the search options reflect
    ' what fields can be searched for this type. Search Values also gets reset.
    Private Sub cbx_Record_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_Record.SelectedIndexChanged
        ' SelectedIndex is -1 when the selection is cleared. In that case nothing changes, and the
        ' mode and labels from the last real selection stay in effect.
        If (cbx_Record.SelectedIndex <> -1) Then
            Me.rbn_RefNumber.Enabled = True
            Me.tbx_RefNumber.Enabled = True
            ' Every new type starts from a reference or name search with empty inputs and Search
            ' enabled. The branches below then relabel the option and decide which date controls
            ' stay usable. Checking rbn_RefNumber here can also raise
            ' rbn_RefNumber_CheckedChanged, which toggles tbx_RefNumber and dtp_TxnDate.
            Me.rbn_RefNumber.Checked = True
            Me.tbx_RefNumber.ResetText()
            Me.dtp_TxnDate.ResetText()
            ' Clearing the detail text here drops the text left over from an earlier selection.
            ' lbx_Result itself keeps its entries until the next search clears them.
            Me.tbx_ResultDetail.ResetText()
            Me.btn_Search.Enabled = True

            ' SelectedItem is an Object compared with a String literal. Under VB's default late
            ' binding this is a string comparison, so each literal must match its objItemArray
            ' entry exactly. Customer, Vendor, Item, Account, Employee and OtherName are list
            ' types searched only by name prefix, so their branches disable both date controls.
            If (cbx_Record.SelectedItem = "Customer") Then
                Me.enmQBRecordMode = QuickSearchMode.Customer
                Me.rbn_RefNumber.Text = "Customer Name: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = False
                Me.dtp_TxnDate.Enabled = False
            ElseIf (cbx_Record.SelectedItem = "Vendor") Then
                ' Vendor is a list type: the label asks for a name, and btn_Search_Click sends the
                ' text as a starts-with name filter.
                Me.enmQBRecordMode = QuickSearchMode.Vendor
                Me.rbn_RefNumber.Text = "Vendor Name: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = False
                Me.dtp_TxnDate.Enabled = False
            ElseIf (cbx_Record.SelectedItem = "Item") Then
                ' Item is searched by name prefix. The search branch then unpacks each returned
                ' item by kind to reach its data extensions.
                Me.enmQBRecordMode = QuickSearchMode.Item
                Me.rbn_RefNumber.Text = "Item Name: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = False
                Me.dtp_TxnDate.Enabled = False
            ElseIf (cbx_Record.SelectedItem = "Account") Then
                ' Account names are matched as prefixes. The date option is disabled because the
                ' account query in btn_Search_Click sets no date filter.
                Me.enmQBRecordMode = QuickSearchMode.Account
                Me.rbn_RefNumber.Text = "Account Name: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = False
                Me.dtp_TxnDate.Enabled = False
            ElseIf (cbx_Record.SelectedItem = "Employee") Then
                ' Employee follows the same name-only setup as the other list types.
                Me.enmQBRecordMode = QuickSearchMode.Employee
                Me.rbn_RefNumber.Text = "Employee Name: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = False
                Me.dtp_TxnDate.Enabled = False
            ElseIf (cbx_Record.SelectedItem = "OtherName") Then
                ' OtherName is a list type like Customer. Its label keeps the type name exactly as
                ' it appears in objItemArray.
                Me.enmQBRecordMode = QuickSearchMode.OtherName
                Me.rbn_RefNumber.Text = "OtherName : "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = False
                Me.dtp_TxnDate.Enabled = False
            ElseIf (cbx_Record.SelectedItem = "Invoice") Then
                ' Transaction types that have a reference number enable both options, and the
                ' reference option stays checked. dtp_TxnDate is not enabled here.
                ' rbn_RefNumber_CheckedChanged enables it once the user switches to the date
                ' option.
                Me.enmQBRecordMode = QuickSearchMode.Invoice
                Me.rbn_RefNumber.Text = "Invoice Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "SalesOrder") Then
                ' The SalesOrder search branch uses the no-account filter path, but the options
                ' offered here are the same as for Invoice.
                Me.enmQBRecordMode = QuickSearchMode.SalesOrder
                Me.rbn_RefNumber.Text = "S.O. Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "PurchaseOrder") Then
                ' PurchaseOrder allows a reference or a date search, like Invoice.
                Me.enmQBRecordMode = QuickSearchMode.PurchaseOrder
                Me.rbn_RefNumber.Text = "P.O. Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "Bill") Then
                ' Bill allows a reference or a date search. Its search branch uses the
                ' bill-specific filter path.
                Me.enmQBRecordMode = QuickSearchMode.Bill
                Me.rbn_RefNumber.Text = "Bill Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "BillPaymentCheck") Then
                ' BillPaymentCheck can be searched only by date. The reference option is disabled,
                ' the date picker is enabled directly and the date option is checked. The
                ' BillPaymentCheck branch of btn_Search_Click reads only rbn_TxnDate, so any typed
                ' reference text would be ignored.
                Me.enmQBRecordMode = QuickSearchMode.BillPaymentCheck
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = False
                Me.rbn_TxnDate.Enabled = True
                Me.dtp_TxnDate.Enabled = True
                Me.rbn_TxnDate.Checked = True
            ElseIf (cbx_Record.SelectedItem = "BillPaymentCreditCard") Then
                ' BillPaymentCreditCard, unlike BillPaymentCheck, accepts a reference number as
                ' well as a date.
                Me.enmQBRecordMode = QuickSearchMode.BillPaymentCreditCard
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "Check") Then
                ' Check uses the same date-only setup as BillPaymentCheck. The label text is set
                ' although the option stays disabled, so it is only ever seen greyed out.
                Me.enmQBRecordMode = QuickSearchMode.Check
                Me.rbn_RefNumber.Text = "Check Amount: "
                Me.rbn_RefNumber.Enabled = False
                Me.rbn_TxnDate.Enabled = True
                Me.dtp_TxnDate.Enabled = True
                Me.rbn_TxnDate.Checked = True
            ElseIf (cbx_Record.SelectedItem = "CreditCardCharge") Then
                ' CreditCardCharge and CreditCardCredit both offer a reference or a date. Their
                ' search branches use the common ORTxnQuery path.
                Me.enmQBRecordMode = QuickSearchMode.CreditCardCharge
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "CreditCardCredit") Then
                Me.enmQBRecordMode = QuickSearchMode.CreditCardCredit
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "CreditMemo") Then
                ' CreditMemo allows a reference or a date search.
                Me.enmQBRecordMode = QuickSearchMode.CreditMemo
                Me.rbn_RefNumber.Text = "CreditMemo Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "Deposit") Then
                ' Deposit is date-only. Its search branch uses the deposit-specific filter path
                ' and reads only rbn_TxnDate.
                Me.enmQBRecordMode = QuickSearchMode.Deposit
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = False
                Me.rbn_TxnDate.Enabled = True
                Me.dtp_TxnDate.Enabled = True
                Me.rbn_TxnDate.Checked = True
            ElseIf (cbx_Record.SelectedItem = "Estimate") Then
                ' Estimate, InventoryAdjustment, ItemReceipt, JournalEntry, ReceivePayment and
                ' SalesReceipt all offer a reference or a date. They differ only in the label and
                ' the mode they set.
                Me.enmQBRecordMode = QuickSearchMode.Estimate
                Me.rbn_RefNumber.Text = "Estimate Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "InventoryAdjustment") Then
                ' InventoryAdjustment allows both options. Its search branch filters through
                ' TxnFilterWithItemFilter.
                Me.enmQBRecordMode = QuickSearchMode.InventoryAdjustment
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "ItemReceipt") Then
                Me.enmQBRecordMode = QuickSearchMode.ItemReceipt
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "JournalEntry") Then
                Me.enmQBRecordMode = QuickSearchMode.JournalEntry
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "ReceivePayment") Then
                Me.enmQBRecordMode = QuickSearchMode.ReceivePayment
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "SalesReceipt") Then
                Me.enmQBRecordMode = QuickSearchMode.SalesReceipt
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            ElseIf (cbx_Record.SelectedItem = "SalesTaxPaymentCheck") Then
                ' SalesTaxPaymentCheck is the fourth date-only type, set up like Check and
                ' Deposit. Its search branch filters through TxnFilterWithItemFilter.
                Me.enmQBRecordMode = QuickSearchMode.SalesTaxPaymentCheck
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = False
                Me.rbn_TxnDate.Enabled = True
                Me.dtp_TxnDate.Enabled = True
                Me.rbn_TxnDate.Checked = True
            ElseIf (cbx_Record.SelectedItem = "VendorCredit") Then
                ' VendorCredit allows a reference or a date search through the common ORTxnQuery
                ' path.
                Me.enmQBRecordMode = QuickSearchMode.VendorCredit
                Me.rbn_RefNumber.Text = "Ref Number: "
                Me.rbn_RefNumber.Enabled = True
                Me.rbn_TxnDate.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets other code set the search mode without going through cbx_Record. The parameter has the
    ''' same name as the field, so Me is needed to reach the field. A later selection in cbx_Record
    ''' overwrites the value set here.
    ''' </summary>
    Friend Sub PassDataIntoQuickSearch(ByVal enmQBRecordMode As QuickSearchMode)
        Me.enmQBRecordMode = enmQBRecordMode
    End Sub

#End Region

#Region "SearchButton Clicked"
    ' After the user types the name, enter the corresponding information from QB 
    Private Sub btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        ' The wait cursor is set first. The two input rejections, each early Return after a
        ' response and the normal end of the Try all set it back to Default, and so does the
        ' Catch.
        Cursor = Cursors.WaitCursor

        ' Screen for emtpy usersearch
        If (Me.rbn_RefNumber.Checked = True) And Me.tbx_RefNumber.Text.Length = 0 Then
            ' A reference or name search is refused when the box is empty. Select is disabled and
            ' the detail text cleared before the notice, while lbx_Result keeps its earlier
            ' entries. When the date option is checked, neither input test applies.
            Me.btn_Select.Enabled = False
            Me.tbx_ResultDetail.ResetText()
            Cursor = Cursors.Default
            Me.ShowSmallNoticeWindow("Invalid input in Ref Number.")
        ElseIf (Me.rbn_RefNumber.Checked = True) And Me.tbx_RefNumber.Text.StartsWith(" ") Then
            ' Text that starts with a space is refused too. Only the first character is tested, so
            ' " 1001" is refused while "1001 " is sent exactly as typed.
            Me.btn_Select.Enabled = False
            Me.tbx_ResultDetail.ResetText()
            Cursor = Cursors.Default
            Me.ShowSmallNoticeWindow("Invalid input in Ref Number.")
        Else
            ' Creating the QBSessionManager Object
            Dim objQBSessionManagerBackup As QBSessionManager
            ' Creating the QB Message Request variable
            Dim qbMsgSetRequest As IMsgSetRequest
            ' Each click adds one query at most, so the response set holds a single response,
            ' which every branch reads with GetAt(0).
            Dim qbMsgSetResponse As IMsgSetResponse
            Dim qbResponse As IResponse
            ' Begin the try. If there is unexpected message from the QB SDK thrown, jump to the last catch.
            Try
                ' Creating the message set request for each QB txn type
                objQBSessionManagerBackup = New QBSessionManagerClass()
                ' OpenConnection and BeginSession must both succeed before the flag below goes
                ' True. If either one throws, the Catch skips EndSession, and a connection left
                ' open by a failed BeginSession is closed before the error is passed on.
                objQBSessionManagerBackup.OpenConnection("", "SourceLink")
                Try
                    objQBSessionManagerBackup.BeginSession("", ENOpenMode.omDontCare)
                Catch
                    objQBSessionManagerBackup.CloseConnection()
                    Throw
                End Try
                Me.bolConnectionOpen = True
                ' The country code and the version arguments (3, 0) fix the qbXML version that
                ' every query built below is written in.
                qbMsgSetRequest = objQBSessionManagerBackup.CreateMsgSetRequest("US", 3, 0)
                ' Bug Fix, for old version's forget to delete the request in the buffer
                qbMsgSetRequest.ClearRequests()
                ' With roeStop, QuickBooks stops processing the message set at the first failing
                ' request. Each click appends at most one query, so no later request can be
                ' skipped.
                qbMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop

                ' Need to have a different query for the different transaction types.
                If (Me.enmQBRecordMode = QuickSearchMode.Invoice) Then
                    ' Exactly one branch runs for the current mode, and each follows the same
                    ' order: append the query, add the owner ID, set the filter, send, read
                    ' response 0, end the session and close the connection, check the status, then
                    ' build the list entries. A new branch has to keep this order so the
                    ' connection is closed before any early Return.
                    Dim qbInvoiceQuery As IInvoiceQuery
                    ' Add the query request through the QB SDK, then call the QB SessionManager to do the request
                    qbInvoiceQuery = qbMsgSetRequest.AppendInvoiceQueryRq()
                    ' Adding this fixed owner ID asks QuickBooks to return, with each record, the
                    ' private data extensions stored under that ID. Without it, DataExtRetList
                    ' would not carry the link slots. ReadLinkedFiles would then hit its early
                    ' exit for a missing or empty list, and no links would load.
                    qbInvoiceQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    ' A reference search sends the typed text through RefNumberList, which matches
                    ' whole reference numbers. A date search sets From and To to the same picker
                    ' value, so only invoices dated on that one day match. For example, picking a
                    ' single day gives a range that starts and ends on that day.
                    If (rbn_RefNumber.Checked) Then
                        qbInvoiceQuery.ORInvoiceQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (rbn_TxnDate.Checked) Then
                        ' Invoices filter through ORInvoiceQuery.InvoiceFilter, while most other
                        ' transaction types use ORTxnQuery.TxnFilter. The filter path differs from
                        ' branch to branch, so the lines can't simply be copied between types.
                        qbInvoiceQuery.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbInvoiceQuery.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    ' DoRequests sends the whole message set and waits for the answer. An SDK
                    ' failure here jumps to the outer Catch while the session is still open.
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)
                    ' After gettng the response information, fire the SessionEnd and Connection Close Call
                    Dim qbInvoiceRetList As IInvoiceRetList
                    Dim qbInvoiceRet As IInvoiceRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    ' Only the first response is used, because the message set holds only the
                    ' invoice query appended above.
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    ' The session ends and the connection closes before the status is checked.
                    ' Each early Return below then leaves nothing open, and the code reads the
                    ' response objects after the connection is closed.
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    ' The flag is cleared right after closing. An exception raised later, for
                    ' example inside ReadLinkedFiles, then reaches the Catch with the flag False,
                    ' and no second EndSession is attempted.
                    Me.bolConnectionOpen = False

                    ' Old entries are removed before the status check, so a no-match or error
                    ' answer leaves lbx_Result empty instead of showing results from an earlier
                    ' search.
                    Me.lbx_Result.Items.Clear()
                    ' If the qbResponse doesn't represent "Success", display the error message. Otherwise, 
                    ' try to read the message content
                    If qbResponse.StatusCode = 0 Then
                        ' Status 0 means the query succeeded, and Select is enabled before the
                        ' entries are added. Codes 1 and 500 are both reported as no match, and
                        ' any other code as an unexpected return. Each non-success path resets the
                        ' cursor itself, because Return skips the reset at the end of the Try.
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        ' Disabling Select and clearing the detail text matter here because
                        ' lbx_Result is already empty and no entry can be chosen.
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Return
                    Else
                        ' Any status other than 0, 1 or 500 ends the search with a general notice.
                        ' The response's own status message is not shown to the user.
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Return
                    End If
                    ' Detail is declared as Object. Assigning it to the typed list relies on late
                    ' binding, so the list type has to match the query type of this branch.
                    qbInvoiceRetList = qbResponse.Detail
                    ' Read each message and put the txn into the response list with the right type
                    For nIndex = 0 To qbInvoiceRetList.Count - 1
                        ' The loop runs from 0 to Count - 1. An empty list makes no pass, leaving
                        ' lbx_Result empty while Select is already enabled.
                        qbInvoiceRet = qbInvoiceRetList.GetAt(nIndex)
                        ' Each entry pairs the record item that MakeQBRecordItem builds from the
                        ' raw return with a new, empty ListOfLinkedItems. The QBRecordType tag has
                        ' to name the same kind as the return object passed with it, here Invoice
                        ' with IInvoiceRet.
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Invoice, qbInvoiceRet), _
                                New ListOfLinkedItems)
                        ' ReadLinkedFiles fills the list exposed through GetListOfLinkedFiles from
                        ' this invoice's data extensions. It must run before the entry goes into
                        ' lbx_Result, so the entry is complete when it is shown.
                        Me.ReadLinkedFiles(qbInvoiceRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        ' The entry itself is what lbx_Result stores. The selection handlers and
                        ' the detail display cast it back to QBRecordAndItsList.
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.SalesOrder) Then
                    ' Add the query request through the QB SDK, then call the QB SessionManager to do the request
                    Dim qbSalesOrderQuery As ISalesOrderQuery
                    qbSalesOrderQuery = qbMsgSetRequest.AppendSalesOrderQueryRq()
                    qbSalesOrderQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        ' Sales orders filter through ORTxnNoAccountQuery and its
                        ' TxnFilterNoAccount instead of TxnFilter. Apart from that path, the
                        ' reference and date handling match the invoice branch.
                        qbSalesOrderQuery.ORTxnNoAccountQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        ' From and To both take the picker value, so the date search covers a
                        ' single day, as in every date branch.
                        qbSalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbSalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)
                    ' After gettng the response information, fire the SessionEnd and Connection Close Call
                    Dim qbSalesOrderRetList As ISalesOrderRetList
                    Dim qbSalesOrderRet As ISalesOrderRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Return
                    End If
                    ' The Detail list is assigned to ISalesOrderRetList, matching the sales order
                    ' query appended in this branch.
                    qbSalesOrderRetList = qbResponse.Detail
                    For nIndex = 0 To qbSalesOrderRetList.Count - 1
                        qbSalesOrderRet = qbSalesOrderRetList.GetAt(nIndex)
                        ' The tag QBRecordType.SalesOrder goes with ISalesOrderRet. A mismatched
                        ' tag would hand MakeQBRecordItem an object of the wrong kind.
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.SalesOrder, qbSalesOrderRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbSalesOrderRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Customer) Then
                    ' The customer name filter is set without checking rbn_RefNumber, because the
                    ' Customer setup offers only the name option. mcStartsWith matches prefixes:
                    ' for example "Off" matches both "Office Supplies" and "Offsite", and each
                    ' match becomes one entry.
                    Dim qbCustomerQuery As ICustomerQuery
                    qbCustomerQuery = qbMsgSetRequest.AppendCustomerQueryRq()
                    qbCustomerQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    qbCustomerQuery.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    ' The typed text is passed unchanged as the prefix. The empty-text and
                    ' leading-space checks at the top of the method are the only checks it gets.
                    qbCustomerQuery.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(Me.tbx_RefNumber.Text)
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbCustomerRetList As ICustomerRetList
                    Dim qbCustomerRet As ICustomerRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    ' The status handling is the same in every branch: 0 fills the list, 1 or 500
                    ' means no match, and any other code is an unexpected return.
                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Return
                    End If
                    qbCustomerRetList = qbResponse.Detail
                    ' Each returned customer becomes one entry, built in the order QuickBooks
                    ' returns them.
                    For nIndex = 0 To qbCustomerRetList.Count - 1
                        qbCustomerRet = qbCustomerRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Customer, qbCustomerRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbCustomerRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Check) Then
                    ' Checks are queried by date only, and no reference or name filter is added in
                    ' this branch. If rbn_TxnDate is not checked, the query is sent with no filter
                    ' at all.
                    Dim qbCheckQuery As ICheckQuery
                    qbCheckQuery = qbMsgSetRequest.AppendCheckQueryRq()
                    qbCheckQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_TxnDate.Checked) Then
                        ' Checks filter through ORTxnQuery.TxnFilter, with the same one-day range
                        ' as the other date searches.
                        qbCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbCheckRetList As ICheckRetList
                    Dim qbCheckRet As ICheckRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    ' The Detail list is read as ICheckRetList. Each check is then tagged
                    ' QBRecordType.Check when its item is built.
                    qbCheckRetList = qbResponse.Detail
                    For nIndex = 0 To qbCheckRetList.Count - 1
                        qbCheckRet = qbCheckRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Check, qbCheckRet), _
                                New ListOfLinkedItems)
                        ' A check's links come from its own DataExtRetList, read the same way as
                        ' for every other type.
                        Me.ReadLinkedFiles(qbCheckRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex

                ElseIf (Me.enmQBRecordMode = QuickSearchMode.PurchaseOrder) Then
                    ' Purchase orders use the common ORTxnQuery path for both the reference search
                    ' and the date search.
                    Dim qbPurchaseOrderQuery As IPurchaseOrderQuery
                    qbPurchaseOrderQuery = qbMsgSetRequest.AppendPurchaseOrderQueryRq()
                    qbPurchaseOrderQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        ' RefNumberList receives the typed text as one whole reference number, not
                        ' a prefix.
                        qbPurchaseOrderQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbPurchaseOrderQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbPurchaseOrderQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbPurchaseOrderRetList As IPurchaseOrderRetList
                    Dim qbPurchaseOrderRet As IPurchaseOrderRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Return
                    End If
                    qbPurchaseOrderRetList = qbResponse.Detail
                    For nIndex = 0 To qbPurchaseOrderRetList.Count - 1
                        qbPurchaseOrderRet = qbPurchaseOrderRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.PurchaseOrder, qbPurchaseOrderRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbPurchaseOrderRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Bill) Then
                    ' Bills filter through ORBillQuery. A reference search uses its RefNumberList,
                    ' and a date search uses BillFilter instead of TxnFilter.
                    Dim qbBillQuery As IBillQuery
                    qbBillQuery = qbMsgSetRequest.AppendBillQueryRq()
                    qbBillQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbBillQuery.ORBillQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbBillQuery.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbBillQuery.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbBillRetList As IBillRetList
                    Dim qbBillRet As IBillRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbBillRetList = qbResponse.Detail
                    ' Each returned bill becomes one entry tagged QBRecordType.Bill.
                    For nIndex = 0 To qbBillRetList.Count - 1
                        qbBillRet = qbBillRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Bill, qbBillRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbBillRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex

                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Vendor) Then
                    ' Vendors are matched by name prefix through VendorListFilter. This branch
                    ' does check rbn_RefNumber first, which the Vendor setup always leaves
                    ' checked.
                    Dim qbVendorQuery As IVendorQuery
                    qbVendorQuery = qbMsgSetRequest.AppendVendorQueryRq()
                    qbVendorQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        ' MatchCriterion has to be set along with Name so the text is treated as a
                        ' starts-with match.
                        qbVendorQuery.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        qbVendorQuery.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(Me.tbx_RefNumber.Text)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbVendorRetList As IVendorRetList
                    Dim qbVendorRet As IVendorRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()
                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbVendorRetList = qbResponse.Detail
                    For nIndex = 0 To qbVendorRetList.Count - 1
                        qbVendorRet = qbVendorRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Vendor, qbVendorRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbVendorRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.BillPaymentCheck) Then
                    ' Bill payment checks are queried by date only, through ORTxnQuery.TxnFilter.
                    Dim qbBillPaymentCheckQuery As IBillPaymentCheckQuery
                    qbBillPaymentCheckQuery = qbMsgSetRequest.AppendBillPaymentCheckQueryRq()
                    qbBillPaymentCheckQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    ' Only the date option is honored here. Text in tbx_RefNumber plays no part in
                    ' this query.
                    If (Me.rbn_TxnDate.Checked) Then
                        qbBillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbBillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbBillPaymentCheckRetList As IBillPaymentCheckRetList
                    Dim qbBillPaymentCheckRet As IBillPaymentCheckRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbBillPaymentCheckRetList = qbResponse.Detail
                    For nIndex = 0 To qbBillPaymentCheckRetList.Count - 1
                        qbBillPaymentCheckRet = qbBillPaymentCheckRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.BillPaymentCheck, qbBillPaymentCheckRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbBillPaymentCheckRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.BillPaymentCreditCard) Then
                    ' Bill payments by credit card accept either a reference number or a single
                    ' date, both through ORTxnQuery.
                    Dim qbBillPaymentCreditCardQuery As IBillPaymentCreditCardQuery
                    qbBillPaymentCreditCardQuery = qbMsgSetRequest.AppendBillPaymentCreditCardQueryRq()
                    qbBillPaymentCreditCardQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbBillPaymentCreditCardQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbBillPaymentCreditCardQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbBillPaymentCreditCardQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbBillPaymentCreditCardRetList As IBillPaymentCreditCardRetList
                    Dim qbBillPaymentCreditCardRet As IBillPaymentCreditCardRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbBillPaymentCreditCardRetList = qbResponse.Detail
                    For nIndex = 0 To qbBillPaymentCreditCardRetList.Count - 1
                        qbBillPaymentCreditCardRet = qbBillPaymentCreditCardRetList.GetAt(nIndex)
                        ' The tag QBRecordType.BillPaymentCreditCard goes with
                        ' IBillPaymentCreditCardRet.
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.BillPaymentCreditCard, qbBillPaymentCreditCardRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbBillPaymentCreditCardRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Item) Then
                    ' An item query returns items of many kinds in one list. The name filter goes
                    ' through ORListQuery.ListFilter and applies only when the name option is
                    ' checked.
                    Dim qbItemQuery As IItemQuery
                    qbItemQuery = qbMsgSetRequest.AppendItemQueryRq()
                    qbItemQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbItemQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        ' The typed text is the prefix, so "Wid" matches every item whose name
                        ' starts with Wid.
                        qbItemQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Me.tbx_RefNumber.Text)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    ' The list holds IORItemRet wrappers. The concrete item kind inside each one
                    ' is chosen by its ortype, checked further down.
                    Dim qbItemRetList As IORItemRetList
                    Dim qbItemRet As IORItemRet

                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    ' This variable receives the data extension list of whichever item kind the
                    ' ortype chain below finds. It is then passed to ReadLinkedFiles.
                    Dim qbDataExtRetList As IDataExtRetList
                    qbItemRetList = qbResponse.Detail
                    For nIndex = 0 To qbItemRetList.Count - 1
                        ' Each element is a wrapper, not a concrete item, until it is unpacked by
                        ' ortype.
                        qbItemRet = qbItemRetList.GetAt(nIndex)
                        ' MakeQBRecordItem receives the IORItemRet wrapper itself, not the
                        ' concrete return that is pulled out below for the links.
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Item, qbItemRet), _
                                New ListOfLinkedItems)
                        ' Each item kind exposes DataExtRetList on its own interface, so the
                        ' wrapper has to be unpacked by ortype before the links can be read.
                        ' Twelve kinds are handled: discount, fixed asset, group, inventory
                        ' assembly, inventory, non-inventory, other charge, payment, sales tax
                        ' group, sales tax, service and subtotal.
                        If qbItemRet.ortype = ENORItemRet.orirItemDiscountRet Then
                            Dim qbItemDiscountRet As IItemDiscountRet
                            qbItemDiscountRet = qbItemRet.ItemDiscountRet
                            qbDataExtRetList = qbItemDiscountRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemFixedAssetRet Then
                            Dim qbItemFixedAssetRet As IItemFixedAssetRet
                            qbItemFixedAssetRet = qbItemRet.ItemFixedAssetRet
                            qbDataExtRetList = qbItemFixedAssetRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemGroupRet Then
                            Dim qbItemGroupRet As IItemGroupRet
                            qbItemGroupRet = qbItemRet.ItemGroupRet
                            qbDataExtRetList = qbItemGroupRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemInventoryAssemblyRet Then
                            Dim qbItemInventoryAssemblyRet As IItemInventoryAssemblyRet
                            qbItemInventoryAssemblyRet = qbItemRet.ItemInventoryAssemblyRet
                            qbDataExtRetList = qbItemInventoryAssemblyRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemInventoryRet Then
                            Dim qbItemInventoryRet As IItemInventoryRet
                            qbItemInventoryRet = qbItemRet.ItemInventoryRet
                            qbDataExtRetList = qbItemInventoryRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemNonInventoryRet Then
                            Dim qbItemNonInventoryRet As IItemNonInventoryRet
                            qbItemNonInventoryRet = qbItemRet.ItemNonInventoryRet
                            qbDataExtRetList = qbItemNonInventoryRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemOtherChargeRet Then
                            Dim qbItemOtherChargeRet As IItemOtherChargeRet
                            qbItemOtherChargeRet = qbItemRet.ItemOtherChargeRet
                            qbDataExtRetList = qbItemOtherChargeRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemPaymentRet Then
                            Dim qbItemPaymentRet As IItemPaymentRet
                            qbItemPaymentRet = qbItemRet.ItemPaymentRet
                            qbDataExtRetList = qbItemPaymentRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemSalesTaxGroupRet Then
                            Dim qbItemSalesTaxGroupRet As IItemSalesTaxGroupRet
                            qbItemSalesTaxGroupRet = qbItemRet.ItemSalesTaxGroupRet
                            qbDataExtRetList = qbItemSalesTaxGroupRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemSalesTaxRet Then
                            Dim qbItemSalesTaxRet As IItemSalesTaxRet
                            qbItemSalesTaxRet = qbItemRet.ItemSalesTaxRet
                            qbDataExtRetList = qbItemSalesTaxRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemServiceRet Then
                            Dim qbItemServiceRet As IItemServiceRet
                            qbItemServiceRet = qbItemRet.ItemServiceRet
                            qbDataExtRetList = qbItemServiceRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirItemSubtotalRet Then
                            Dim qbItemSubtotalRet As IItemSubtotalRet
                            qbItemSubtotalRet = qbItemRet.ItemSubtotalRet
                            qbDataExtRetList = qbItemSubtotalRet.DataExtRetList
                        ElseIf qbItemRet.ortype = ENORItemRet.orirNone Then
                        End If
                        ' The list found for this item's kind goes to ReadLinkedFiles, which
                        ' returns at once when the list is Nothing or empty.
                        Me.ReadLinkedFiles(qbDataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Account) Then
                    ' Accounts are matched by name prefix through AccountListFilter, and only
                    ' while the name option is checked.
                    Dim qbAccountQuery As IAccountQuery
                    qbAccountQuery = qbMsgSetRequest.AppendAccountQueryRq()
                    qbAccountQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        ' The starts-with criterion means a short prefix can return many accounts,
                        ' each of which becomes an entry.
                        qbAccountQuery.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        qbAccountQuery.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.Name.SetValue(Me.tbx_RefNumber.Text)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbAccountRetList As IAccountRetList
                    Dim qbAccountRet As IAccountRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbAccountRetList = qbResponse.Detail
                    For nIndex = 0 To qbAccountRetList.Count - 1
                        qbAccountRet = qbAccountRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Account, qbAccountRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbAccountRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex

                ElseIf (Me.enmQBRecordMode = QuickSearchMode.CreditCardCharge) Then
                    ' Credit card charges accept a reference number or a single date through
                    ' ORTxnQuery.
                    Dim qbCreditCardChargeQuery As ICreditCardChargeQuery
                    qbCreditCardChargeQuery = qbMsgSetRequest.AppendCreditCardChargeQueryRq()
                    qbCreditCardChargeQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbCreditCardChargeQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbCreditCardChargeQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbCreditCardChargeQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbCreditCardChargeRetList As ICreditCardChargeRetList
                    Dim qbCreditCardChargeRet As ICreditCardChargeRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbCreditCardChargeRetList = qbResponse.Detail
                    For nIndex = 0 To qbCreditCardChargeRetList.Count - 1
                        qbCreditCardChargeRet = qbCreditCardChargeRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.CreditCardCharge, qbCreditCardChargeRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbCreditCardChargeRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.CreditCardCredit) Then
                    ' Credit card credits use the same ORTxnQuery reference and date filters as
                    ' charges, with their own return type ICreditCardCreditRet.
                    Dim qbCreditCardCreditQuery As ICreditCardCreditQuery
                    qbCreditCardCreditQuery = qbMsgSetRequest.AppendCreditCardCreditQueryRq()
                    qbCreditCardCreditQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbCreditCardCreditQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbCreditCardCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbCreditCardCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbCreditCardCreditRetList As ICreditCardCreditRetList
                    Dim qbCreditCardCreditRet As ICreditCardCreditRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbCreditCardCreditRetList = qbResponse.Detail
                    For nIndex = 0 To qbCreditCardCreditRetList.Count - 1
                        qbCreditCardCreditRet = qbCreditCardCreditRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.CreditCardCredit, qbCreditCardCreditRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbCreditCardCreditRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.CreditMemo) Then
                    ' Credit memos accept a reference number or a single date through ORTxnQuery.
                    Dim qbCreditMemoQuery As ICreditMemoQuery
                    qbCreditMemoQuery = qbMsgSetRequest.AppendCreditMemoQueryRq()
                    qbCreditMemoQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbCreditMemoQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbCreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbCreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbCreditMemoRetList As ICreditMemoRetList
                    Dim qbCreditMemoRet As ICreditMemoRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbCreditMemoRetList = qbResponse.Detail
                    For nIndex = 0 To qbCreditMemoRetList.Count - 1
                        qbCreditMemoRet = qbCreditMemoRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.CreditMemo, qbCreditMemoRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbCreditMemoRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Deposit) Then
                    ' Deposits are queried by date only, through ORDepositQuery.DepositFilter
                    ' instead of TxnFilter.
                    Dim qbDepositQuery As IDepositQuery
                    qbDepositQuery = qbMsgSetRequest.AppendDepositQueryRq()
                    qbDepositQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    ' If the date option is not checked, the deposit query goes out with no
                    ' filter.
                    If (Me.rbn_TxnDate.Checked) Then
                        qbDepositQuery.ORDepositQuery.DepositFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbDepositQuery.ORDepositQuery.DepositFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbDepositRetList As IDepositRetList
                    Dim qbDepositRet As IDepositRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbDepositRetList = qbResponse.Detail
                    For nIndex = 0 To qbDepositRetList.Count - 1
                        qbDepositRet = qbDepositRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Deposit, qbDepositRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbDepositRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Employee) Then
                    ' Employees are matched by name prefix through ORListQuery.ListFilter, the
                    ' same filter path the item query uses.
                    Dim qbEmployeeQuery As IEmployeeQuery
                    qbEmployeeQuery = qbMsgSetRequest.AppendEmployeeQueryRq()
                    qbEmployeeQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbEmployeeQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        qbEmployeeQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Me.tbx_RefNumber.Text)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbEmployeeRetList As IEmployeeRetList
                    Dim qbEmployeeRet As IEmployeeRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbEmployeeRetList = qbResponse.Detail
                    For nIndex = 0 To qbEmployeeRetList.Count - 1
                        qbEmployeeRet = qbEmployeeRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Employee, qbEmployeeRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbEmployeeRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.Estimate) Then
                    ' Estimates accept a reference number or a single date through ORTxnQuery.
                    Dim qbEstimateQuery As IEstimateQuery
                    qbEstimateQuery = qbMsgSetRequest.AppendEstimateQueryRq()
                    qbEstimateQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbEstimateQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbEstimateQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbEstimateQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbEstimateRetList As IEstimateRetList
                    Dim qbEstimateRet As IEstimateRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()

                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbEstimateRetList = qbResponse.Detail
                    For nIndex = 0 To qbEstimateRetList.Count - 1
                        qbEstimateRet = qbEstimateRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.Estimate, qbEstimateRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbEstimateRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.InventoryAdjustment) Then
                    ' Inventory adjustments filter through ORInventoryAdjustmentQuery. A reference
                    ' search uses its RefNumberList, and a date search uses
                    ' TxnFilterWithItemFilter.
                    Dim qbInventoryAdjustmentQuery As IInventoryAdjustmentQuery
                    qbInventoryAdjustmentQuery = qbMsgSetRequest.AppendInventoryAdjustmentQueryRq()
                    qbInventoryAdjustmentQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbInventoryAdjustmentQuery.ORInventoryAdjustmentQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbInventoryAdjustmentQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbInventoryAdjustmentQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbInventoryAdjustmentRetList As IInventoryAdjustmentRetList
                    Dim qbInventoryAdjustmentRet As IInventoryAdjustmentRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbInventoryAdjustmentRetList = qbResponse.Detail
                    For nIndex = 0 To qbInventoryAdjustmentRetList.Count - 1
                        qbInventoryAdjustmentRet = qbInventoryAdjustmentRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.InventoryAdjustment, qbInventoryAdjustmentRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbInventoryAdjustmentRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.ItemReceipt) Then
                    ' Item receipts accept a reference number or a single date through ORTxnQuery.
                    Dim qbItemReceiptQuery As IItemReceiptQuery
                    qbItemReceiptQuery = qbMsgSetRequest.AppendItemReceiptQueryRq()
                    qbItemReceiptQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbItemReceiptQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbItemReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbItemReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbItemReceiptRetList As IItemReceiptRetList
                    Dim qbItemReceiptRet As IItemReceiptRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbItemReceiptRetList = qbResponse.Detail
                    For nIndex = 0 To qbItemReceiptRetList.Count - 1
                        qbItemReceiptRet = qbItemReceiptRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.ItemReceipt, qbItemReceiptRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbItemReceiptRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.JournalEntry) Then
                    ' Journal entries accept a reference number or a single date through
                    ' ORTxnQuery.
                    Dim qbJournalEntryQuery As IJournalEntryQuery
                    qbJournalEntryQuery = qbMsgSetRequest.AppendJournalEntryQueryRq()
                    qbJournalEntryQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbJournalEntryQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbJournalEntryQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbJournalEntryQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbJournalEntryRetList As IJournalEntryRetList
                    Dim qbJournalEntryRet As IJournalEntryRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbJournalEntryRetList = qbResponse.Detail
                    For nIndex = 0 To qbJournalEntryRetList.Count - 1
                        qbJournalEntryRet = qbJournalEntryRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.JournalEntry, qbJournalEntryRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbJournalEntryRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.OtherName) Then
                    ' Other names are matched by name prefix through ORListQuery.ListFilter, like
                    ' employees.
                    Dim qbOtherNameQuery As IOtherNameQuery
                    qbOtherNameQuery = qbMsgSetRequest.AppendOtherNameQueryRq()
                    qbOtherNameQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbOtherNameQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                        qbOtherNameQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Me.tbx_RefNumber.Text)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbOtherNameRetList As IOtherNameRetList
                    Dim qbOtherNameRet As IOtherNameRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()
                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbOtherNameRetList = qbResponse.Detail
                    For nIndex = 0 To qbOtherNameRetList.Count - 1
                        qbOtherNameRet = qbOtherNameRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.OtherName, qbOtherNameRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbOtherNameRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.ReceivePayment) Then
                    ' Received payments accept a reference number or a single date through
                    ' ORTxnQuery.
                    Dim qbReceivePaymentQuery As IReceivePaymentQuery
                    qbReceivePaymentQuery = qbMsgSetRequest.AppendReceivePaymentQueryRq()
                    qbReceivePaymentQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbReceivePaymentQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbReceivePaymentQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbReceivePaymentQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbReceivePaymentRetList As IReceivePaymentRetList
                    Dim qbReceivePaymentRet As IReceivePaymentRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()

                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()
                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbReceivePaymentRetList = qbResponse.Detail
                    For nIndex = 0 To qbReceivePaymentRetList.Count - 1
                        qbReceivePaymentRet = qbReceivePaymentRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.ReceivePayment, qbReceivePaymentRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbReceivePaymentRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.SalesReceipt) Then
                    ' Sales receipts accept a reference number or a single date through
                    ' ORTxnQuery.
                    Dim qbSalesReceiptQuery As ISalesReceiptQuery
                    qbSalesReceiptQuery = qbMsgSetRequest.AppendSalesReceiptQueryRq()
                    qbSalesReceiptQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbSalesReceiptQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbSalesReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbSalesReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbSalesReceiptRetList As ISalesReceiptRetList
                    Dim qbSalesReceiptRet As ISalesReceiptRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbSalesReceiptRetList = qbResponse.Detail
                    For nIndex = 0 To qbSalesReceiptRetList.Count - 1
                        qbSalesReceiptRet = qbSalesReceiptRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.SalesReceipt, qbSalesReceiptRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbSalesReceiptRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.SalesTaxPaymentCheck) Then
                    ' Sales tax payment checks are queried by date only, through
                    ' ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.
                    Dim qbSalesTaxPaymentCheckQuery As ISalesTaxPaymentCheckQuery
                    qbSalesTaxPaymentCheckQuery = qbMsgSetRequest.AppendSalesTaxPaymentCheckQueryRq()
                    qbSalesTaxPaymentCheckQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_TxnDate.Checked) Then
                        qbSalesTaxPaymentCheckQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbSalesTaxPaymentCheckQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbSalesTaxPaymentCheckRetList As ISalesTaxPaymentCheckRetList
                    Dim qbSalesTaxPaymentCheckRet As ISalesTaxPaymentCheckRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()
                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbSalesTaxPaymentCheckRetList = qbResponse.Detail
                    For nIndex = 0 To qbSalesTaxPaymentCheckRetList.Count - 1
                        qbSalesTaxPaymentCheckRet = qbSalesTaxPaymentCheckRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.SalesTaxPaymentCheck, qbSalesTaxPaymentCheckRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbSalesTaxPaymentCheckRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                ElseIf (Me.enmQBRecordMode = QuickSearchMode.VendorCredit) Then
                    ' Vendor credits accept a reference number or a single date through
                    ' ORTxnQuery. This is the last type handled, and a mode outside these branches
                    ' falls through to the cursor reset below.
                    Dim qbVendorCreditQuery As IVendorCreditQuery
                    qbVendorCreditQuery = qbMsgSetRequest.AppendVendorCreditQueryRq()
                    qbVendorCreditQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                    If (Me.rbn_RefNumber.Checked) Then
                        qbVendorCreditQuery.ORTxnQuery.RefNumberList.Add(Me.tbx_RefNumber.Text)
                    ElseIf (Me.rbn_TxnDate.Checked) Then
                        qbVendorCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dtp_TxnDate.Value)
                        qbVendorCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dtp_TxnDate.Value)
                    End If
                    qbMsgSetResponse = objQBSessionManagerBackup.DoRequests(qbMsgSetRequest)

                    Dim qbVendorCreditRetList As IVendorCreditRetList
                    Dim qbVendorCreditRet As IVendorCreditRet
                    Dim qbItemAndLinks As QBRecordAndItsList
                    Dim nIndex As Integer
                    qbResponse = qbMsgSetResponse.ResponseList.GetAt(0)
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                    Me.bolConnectionOpen = False

                    Me.lbx_Result.Items.Clear()

                    If qbResponse.StatusCode = 0 Then
                        Me.lbx_Result.Enabled = True
                        Me.btn_Select.Enabled = True
                    ElseIf (qbResponse.StatusCode = 1) Or (qbResponse.StatusCode = 500) Then
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("No match found in QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    Else
                        Me.btn_Select.Enabled = False
                        Me.tbx_ResultDetail.ResetText()
                        Cursor = Cursors.Default
                        Me.ShowSmallNoticeWindow("Unexpected return from QuickBooks.")
                        Me.btn_Select.Enabled = False
                        Return
                    End If
                    qbVendorCreditRetList = qbResponse.Detail
                    For nIndex = 0 To qbVendorCreditRetList.Count - 1
                        qbVendorCreditRet = qbVendorCreditRetList.GetAt(nIndex)
                        qbItemAndLinks = New QBRecordAndItsList( _
                                QBRecordItemHelper.MakeQBRecordItem( _
                                   QBWorkHelper.QBRecordType.VendorCredit, qbVendorCreditRet), _
                                New ListOfLinkedItems)
                        Me.ReadLinkedFiles(qbVendorCreditRet.DataExtRetList, _
                                            qbItemAndLinks.GetListOfLinkedFiles)
                        Me.lbx_Result.Items.Add(qbItemAndLinks)
                    Next nIndex
                End If

                ' Reached after a branch fills the list, or when no branch matched the mode. Every
                ' early Return above has already reset the cursor on its own path.
                Cursor = Cursors.Default

                ' SetSelected(0, True) raises SelectedIndexChanged, so the first entry's detail
                ' text appears without a click. The Count test is needed because index 0 does not
                ' exist when the list is empty, for example after status 0 with an empty Detail
                ' list.
                If (Me.lbx_Result.Items.Count <> 0) Then
                    Me.lbx_Result.SetSelected(0, True)
                End If
            Catch eoSearchError As Exception
                ' The flag is True only if BeginSession succeeded and no branch reached its
                ' CloseConnection, so this is the one path that still has to end the session. A
                ' failed BeginSession already closed the connection in the inner Catch and rethrew
                ' with the flag still False.
                If Me.bolConnectionOpen Then
                    objQBSessionManagerBackup.EndSession()
                    objQBSessionManagerBackup.CloseConnection()
                End If
                ' The cursor is reset before the notice, because ShowSmallNoticeWindow blocks
                ' until the notice is dismissed.
                Cursor = Cursors.Default
                ' Every SDK or runtime exception ends up here. The exception's own message is not
                ' shown, so the user sees only this general notice.
                Me.ShowSmallNoticeWindow("Unexpected error has occurred.")
            End Try
        End If
    End Sub
#End Region

#Region "Support Functions"

    ''' <summary>
    ''' Fills lstNewList from a record's data extensions. The outer loop takes slot names
    ''' LinkedFile01 to LinkedFile10 in order, and for each one the inner loop looks for the data
    ''' extension with that name. Example: LinkedFile01 = "M|2|D:\Scans\" adds a folder link and
    ''' moves on, and LinkedFile02 = "E|2|D:\Scans\a.pdf" adds a file link and stops. A slot name
    ''' missing from the record is skipped, so without an E flag all ten names are searched.
    ''' </summary>
    Private Sub ReadLinkedFiles(ByVal qbDataExtRetList As IDataExtRetList, ByVal lstNewList As ListOfLinkedItems)
        Dim nOuterLoop As Integer
        Dim qbDataExtRet As IDataExtRet
        Dim strPathAndTheName As String
        Dim strArray() As String
        Dim strNewPath As String

        ' A record with no data extensions returned, or with an empty list, gets no links, and its
        ' entry keeps the empty ListOfLinkedItems it was created with.
        If qbDataExtRetList Is Nothing Then
            Exit Sub
        ElseIf qbDataExtRetList.Count = 0 Then
            Exit Sub
        End If

        ' Search up to 10 datarecord for the file path
        For nOuterLoop = 0 To (INT_MAX_NUM - 1)
            ' The following for each loop will go through each datarecord and detach the datarecord and its value
            For nInnerLoop As Integer = 0 To qbDataExtRetList.Count - 1
                ' Data extensions come back in no particular order, so every one is compared with
                ' the current slot name until one matches.
                qbDataExtRet = qbDataExtRetList.GetAt(nInnerLoop)
                ' The path variable is reset before each search, so a failed match can't leave the
                ' previous slot's value behind.
                strPathAndTheName = ""
                ' SearchDataExt returns True and fills strPathAndTheName only when this data
                ' extension's name equals the slot name exactly.
                If SearchDataExt(qbDataExtRet, STR_DATAEXT_NAME_LINE(nOuterLoop), strPathAndTheName) Then
                    ' The value is split on the pipe character into a flag, a number and a path. A
                    ' path that itself contains a pipe gives more than three parts and is handled
                    ' as malformed.
                    strArray = strPathAndTheName.Split(CType("|", Char))
                    ' Exactly three parts are required. For example "E|3" gives two parts, and
                    ' "E|3|a|b" gives four, and both lead to the notice below.
                    If strArray.Length = 3 Then
                        ' An N flag in the first slot means the record has no links. Only the
                        ' number is recorded, and the rest of the slots are not searched. In later
                        ' slots an N is treated like any other flag.
                        If nOuterLoop = 0 And strArray(0).Equals("N") Then
                            ' Val reads the leading numeric part of the middle field, so "12"
                            ' gives 12 and a non-numeric field gives 0. CType then turns the
                            ' Double into an Integer.
                            lstNewList.SetMaxLinkNumber(CType(Val(strArray(1)), Integer))
                            Exit Sub
                        Else
                            ' SetMaxLinkNumber is called once for each valid slot, every time with
                            ' that slot's own number.
                            lstNewList.SetMaxLinkNumber(CType(Val(strArray(1)), Integer))
                            strNewPath = strArray(2)
                            ' A trailing backslash marks a folder. For example "D:\Scans\" becomes
                            ' a folder link, while "D:\Scans\a.pdf" becomes a file link.
                            If strNewPath.EndsWith("\") Then
                                lstNewList.AddFolderLink(strNewPath)
                            Else
                                lstNewList.AddFileLink(strNewPath)
                            End If
                            ' The E flag marks the last slot in use, so nothing after it is read.
                            ' Any flag other than N or E just lets the search go on to the next
                            ' slot name.
                            If strArray(0).Equals("E") Then
                                Exit Sub
                            End If
                        End If
                    Else
                        ' A malformed slot shows a modal notice and then the search moves on to
                        ' the next slot name. A record with several bad slots therefore shows
                        ' several notices in a row.
                        Me.ShowSmallNoticeWindow("Unexpected Error: Links are not saved properly.")
                    End If
                    ' Once a slot name has been matched, the other data extensions are not
                    ' examined, and the outer loop goes on to the next slot name.
                    Exit For
                End If
            Next nInnerLoop
        Next nOuterLoop
    End Sub

    ''' <summary>
    ''' Reports whether this single data extension carries the name strDataExtName, and hands back
    ''' its value through strReturnPath. Equals compares the names ordinally and with case, so
    ''' "linkedfile01" does not match "LinkedFile01".
    ''' </summary>
    Private Function SearchDataExt(ByVal qbDataExtRet As IDataExtRet, ByVal strDataExtName As String, ByRef strReturnPath As String) As Boolean
        Dim nLoop As Integer = 0

        ' The function's return variable doubles as a still-searching flag. It starts True, turns
        ' False on a match, and is inverted at the end so that the caller gets True for a match.
        SearchDataExt = True
        While (SearchDataExt And (nLoop < INT_MAX_NUM))
            ' On a match the value is copied out and the flag drops to False, which ends the While
            ' loop on its next test.
            If qbDataExtRet.DataExtName.GetValue().Equals(strDataExtName) Then
                strReturnPath = qbDataExtRet.DataExtValue.GetValue()
                SearchDataExt = False
            End If
            nLoop = nLoop + 1
        End While

        ' Inverting the flag turns "still searching" into "found". Example: a matching name leaves
        ' the flag False, so the function returns True with strReturnPath set. Without a match the
        ' flag stays True through INT_MAX_NUM passes, the function returns False, and
        ' strReturnPath is left unchanged.
        SearchDataExt = Not (SearchDataExt)

    End Function

    ''' <summary>
    ''' Shows the selected entry's detail text. It runs on user clicks and also on the automatic
    ''' selection of the first result after each search. When the selection becomes -1, the old
    ''' detail text stays in place.
    ''' </summary>
    Private Sub lbx_Result_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbx_Result.SelectedIndexChanged
        If lbx_Result.SelectedIndex <> -1 Then
            ' The cast holds because lbx_Result only ever receives QBRecordAndItsList entries from
            ' btn_Search_Click.
            Me.tbx_ResultDetail.Text = CType(lbx_Result.SelectedItem, QBRecordAndItsList).GetDetailInfo
        End If
    End Sub

    ''' <summary>
    ''' Only one input is editable at a time: the reference box while the reference option is
    ''' checked, otherwise the date picker. cbx_Record_SelectedIndexChanged can override
    ''' dtp_TxnDate.Enabled afterwards for name-only types.
    ''' </summary>
    Private Sub rbn_RefNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn_RefNumber.CheckedChanged
        If Me.rbn_RefNumber.Checked = True Then
            Me.tbx_RefNumber.Enabled = True
            Me.dtp_TxnDate.Enabled = False
        Else
            Me.tbx_RefNumber.Enabled = False
            Me.dtp_TxnDate.Enabled = True
        End If
    End Sub
#End Region

#Region "Display MessageBox"
    ''' <summary>
    ''' Shows strMessage in a modal, top-most notice centered on the screen, titled with the fixed
    ''' application caption. ShowDialog(Me) blocks the caller until the notice closes, which is why
    ''' callers reset the cursor before calling it.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)
        Dim frmNoticeWindow As FrmSmallNotice

        frmNoticeWindow = New FrmSmallNotice
        ' Making the notice an owned form keeps it above this form and lets it minimize with it
        ' while it is open.
        Me.AddOwnedForm(frmNoticeWindow)
        frmNoticeWindow.Text = "SourceLink"
        frmNoticeWindow.TopMost = True
        frmNoticeWindow.FormBorderStyle = FormBorderStyle.FixedDialog
        frmNoticeWindow.StartPosition = FormStartPosition.CenterScreen
        ' With ControlBox off, the title bar shows no close box.
        frmNoticeWindow.ControlBox = False  ' Close call box
        frmNoticeWindow.ShowInTaskbar = False
        frmNoticeWindow.Label.Text = strMessage
        ' The notice opens with this form as its owner window and returns only after it has
        ' closed.
        frmNoticeWindow.ShowDialog(Me)
        ' The ownership link is removed and the form disposed after ShowDialog returns. A form
        ' shown with ShowDialog is hidden, not disposed, when it closes, so without this call each
        ' notice would hold its resources.
        Me.RemoveOwnedForm(frmNoticeWindow)
        frmNoticeWindow.Dispose()
    End Sub
#End Region
End Class
