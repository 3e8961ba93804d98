' Connects the application to QuickBooks through QBFC5Lib for four jobs: reading one list or
' transaction record with its saved links, writing those links back as DataExt fields, passing
' transaction fields to ConstructRecordFile, and asking QuickBooks to display a record. The calls
' open a connection, begin a session, run a message set that stops at the first error, and end the
' session before the response is examined. The flag bolConnectionOpen, or a local flag in the two
' DataExt writers, tells a Catch block whether a session must still be ended. Links live in up to
' ten DataExt slots holding prefix|count|path.
Imports System.IO
Imports System.DirectoryServices
Imports QBFC5Lib

''' <summary>
''' Module members act as shared state for the whole program. Friend members can be called from
''' anywhere in the assembly. The Private helpers for link parsing, the MyNote check and the notice
''' windows serve only the methods of this module.
''' </summary>
Module QBWorkHelper
    ' *******************************************************************************
    ' Summary of QBWorkHelper
    ' -------------------------------------------------------------------------------
    ' This Module provides functions that need to communicate with the QuickBooks.
    ' *******************************************************************************

#Region " Variables [3.0.1.3] "

    ' Global authorization code.
    Friend Const STR_GUID As String = "{3F58E43C-3980-440D-A918-538380654C0E}"
    ' Global code for the name of this application in QuickBooks.
    Friend Const STR_APP_NAME As String = "SourceLink"

    ' Global codes for the name of the QuickBooks DataExt that SourceLink comsumes.
    Friend STR_DATAEXT_NAME_LINE() As String = _
    New String() {"LinkedFile01", "LinkedFile02", "LinkedFile03", "LinkedFile04", "LinkedFile05", _
    "LinkedFile06", "LinkedFile07", "LinkedFile08", "LinkedFile09", "LinkedFile10"}

    ' Global code for QuickBooks list items that might not exist under each company file.
    Friend Const STR_NO_LINK As String = "_NoLink_"

    ' This code can be read as:
    ' E = End-of-File Link
    ' C = Continue-file Link
    ' N = None-file Link
    Friend Const STR_END_PREFIX As String = "E"
    ''' <summary>
    ''' The prefixes form the first field of a DataExt value laid out as prefix|count|path. For
    ''' three links the slots hold C|3|first, C|3|second and E|3|third. A record whose links were
    ''' all removed holds N|count| in the first slot. ReadLinkedFiles stops at the first E or N, so
    ''' later slots are ignored even when they still hold values from an earlier, longer save.
    ''' </summary>
    Friend Const STR_CONTINUE_PREFIX As String = "C"
    ''' <summary>
    ''' Written only to the first slot, by SaveLinkedFiles when the list is empty. Its count field
    ''' keeps the highest number of slots used so far for the record. A later save can then tell
    ''' which slots already exist and must be modified rather than added.
    ''' </summary>
    Friend Const STR_NOLINK_PREFIX As String = "N"
    ''' <summary>
    ''' Written to the first slot by CheckPermission as a trial write. A successful SaveLinkedFiles
    ''' on the same record overwrites that slot with C, E or N. A D that ReadLinkedFiles still finds
    ''' therefore means the trial write was not followed by a successful save, and the reader
    ''' reports a damaged link and stops.
    ''' </summary>
    Friend Const STR_DUMMY_PREFIX As String = "D"
    ''' <summary>
    ''' Upper bound on the comparison loop in SearchDataExt. It does not size STR_DATAEXT_NAME_LINE.
    ''' ReadLinkedFiles walks the ten slot names with its own fixed 0 To 9 loop, so an eleventh slot
    ''' name would need that loop changed as well.
    ''' </summary>
    Private Const INT_MAX_NUM As Integer = 10

    ''' <summary>
    ''' Shared by the session-using methods other than SaveLinkedFiles and CheckPermission. It is
    ''' set True when a session is started and False right after the session is ended and the
    ''' connection closed. A Catch block ends the session only while the flag is still True. Because
    ''' it is module state, it describes only the most recent session any of these methods started.
    ''' </summary>
    Private bolConnectionOpen As Boolean

#End Region

#Region " Enumeration Constants or Types [3.0.1.3] "

    ' This constant is a list of record type.
    '
    ' It is a collection of SourceLink QBRecordItem.enmQBRecordType codes.
    Friend Enum QBRecordType
        ''' <summary>
        ''' Values are numbered implicitly from 0, so Invoice is 1, Company is 26 and
        ''' _InsufficientPermission_ is 32. Inserting a member shifts every later value, including
        ''' the temporary ones. AllTransaction has no string in QBRecordTypeConverter and belongs to
        ''' neither group in QBRecordTypeGroupFinder.
        ''' </summary>
        AllTransaction = 0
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
        ''' <summary>
        ''' Company is read without an ID filter because the query returns the single company
        ''' record. Its DataExt target is OtherDataExtType instead of a list or transaction
        ''' reference. QBRecordTypeGroupFinder puts it in neither group, so AllowPrompt returns True
        ''' for it only when both prompt modes are AlwaysPrompt.
        ''' </summary>
        Company

        ' Temporary type values
        _TransactionGroup
        ''' <summary>
        ''' _ListGroup and _TransactionGroup are produced only by QBRecordTypeGroupFinder as group
        ''' labels. They never describe a real record and have no branch in the query, DataExt or
        ''' display methods.
        ''' </summary>
        _ListGroup
        ''' <summary>
        ''' _Empty_ has two sources: an empty or Nothing type string in QBRecordTypeConverter, and
        ''' any type outside both groups in QBRecordTypeGroupFinder. What it means depends on which
        ''' function returned it.
        ''' </summary>
        _Empty_
        ''' <summary>
        ''' The converter returns _NotFound_ for an unknown type string. SearchQBRecordAndItsList
        ''' also puts it on a blank record when QuickBooks answers with status 500, puts
        ''' _UnexpectedError_ there for any other non-zero status except 3260, and puts
        ''' _InsufficientPermission_ there for 3260. CheckMyNoteDirectory treats these three and
        ''' _Empty_ as records that cannot have a MyNote file.
        ''' </summary>
        _NotFound_
        _UnexpectedError_
        _InsufficientPermission_
    End Enum

    ' This constant is a collection of errors and its value.
    Friend Enum ResultType
        ''' <summary>
        ''' Returned by SaveLinkedFiles and CheckPermission. NoError means no response in the set
        ''' carried a non-zero status. Each ErrorCode value stands for the status code in its name,
        ''' taken from the first failing response in the list.
        ''' </summary>
        NoError = 0
        ErrorCode3120
        ErrorCode3170
        ErrorCode3175
        ErrorCode3260
        ''' <summary>
        ''' ErrorCodeNoneZero covers any other non-zero status. Before returning it, the writer
        ''' shows a small notice with the code and the index of the failing response.
        ''' </summary>
        ErrorCodeNoneZero
        ''' <summary>
        ''' _Unknown_ is the result after an exception, once the Catch block has shown its notice.
        ''' </summary>
        _Unknown_
    End Enum

#End Region

#Region " QBRecordType Convertion [3.0.3.8] "

    ' This function converts string of QuickBooksRecordItem.pstrRecordType into the type of QBRecordItem.enmQBRecordType.
    Friend Function QBRecordTypeConverter(ByVal strQBRecordType As String) As QBRecordType
        ' Starts at _Empty_, although every branch below assigns output. The comparisons match the
        ' enum member names letter for letter. In Visual Basic a Nothing argument compares equal
        ' to an empty string, so Nothing also yields _Empty_.
        Dim output As QBRecordType = QBRecordType._Empty_

        ' An empty or Nothing type string is kept apart from unknown text, so a caller can tell a
        ' missing type from an unrecognised one.
        If strQBRecordType = "" Then
            output = QBRecordType._Empty_
        ElseIf strQBRecordType = "Invoice" Then
            output = QBRecordType.Invoice
        ElseIf strQBRecordType = "SalesOrder" Then
            output = QBRecordType.SalesOrder
        ElseIf strQBRecordType = "Customer" Then
            output = QBRecordType.Customer
        ElseIf strQBRecordType = "Check" Then
            output = QBRecordType.Check
        ElseIf strQBRecordType = "PurchaseOrder" Then
            output = QBRecordType.PurchaseOrder
        ElseIf strQBRecordType = "Bill" Then
            output = QBRecordType.Bill
        ElseIf strQBRecordType = "Vendor" Then
            output = QBRecordType.Vendor
        ElseIf strQBRecordType = "BillPaymentCheck" Then
            output = QBRecordType.BillPaymentCheck
        ElseIf strQBRecordType = "BillPaymentCreditCard" Then
            output = QBRecordType.BillPaymentCreditCard
        ElseIf strQBRecordType = "Item" Then
            output = QBRecordType.Item
        ElseIf strQBRecordType = "Account" Then
            output = QBRecordType.Account
        ElseIf strQBRecordType = "CreditCardCharge" Then
            output = QBRecordType.CreditCardCharge
        ElseIf strQBRecordType = "CreditCardCredit" Then
            output = QBRecordType.CreditCardCredit
        ElseIf strQBRecordType = "CreditMemo" Then
            output = QBRecordType.CreditMemo
        ElseIf strQBRecordType = "Deposit" Then
            output = QBRecordType.Deposit
        ElseIf strQBRecordType = "Employee" Then
            output = QBRecordType.Employee
        ElseIf strQBRecordType = "Estimate" Then
            output = QBRecordType.Estimate
        ElseIf strQBRecordType = "InventoryAdjustment" Then
            output = QBRecordType.InventoryAdjustment
        ElseIf strQBRecordType = "ItemReceipt" Then
            output = QBRecordType.ItemReceipt
        ElseIf strQBRecordType = "JournalEntry" Then
            output = QBRecordType.JournalEntry
        ElseIf strQBRecordType = "OtherName" Then
            output = QBRecordType.OtherName
        ElseIf strQBRecordType = "ReceivePayment" Then
            output = QBRecordType.ReceivePayment
        ElseIf strQBRecordType = "SalesReceipt" Then
            output = QBRecordType.SalesReceipt
        ElseIf strQBRecordType = "SalesTaxPaymentCheck" Then
            output = QBRecordType.SalesTaxPaymentCheck
        ElseIf strQBRecordType = "VendorCredit" Then
            output = QBRecordType.VendorCredit
        ElseIf strQBRecordType = "Company" Then
            output = QBRecordType.Company
        Else
            ' Any other text lands here, including AllTransaction, the names of the temporary
            ' members and any spelling that differs from a member name.
            output = QBRecordType._NotFound_
        End If

        ' The converter never returns AllTransaction or either group label, so its callers see
        ' only real record types, _Empty_ or _NotFound_.
        Return output
    End Function

    ' This function separates the list record group from the transaction record group.
    ' The outgroup type of record is either QBRecordType._ListGroup,
    ' QBRecordType._TransactionGroup, or QBRecordType._Empty_ if the record type is not supported.
    Friend Function QBRecordTypeGroupFinder(ByVal enmQBRecordType As QBRecordType) As QBRecordType
        ' Six list types go to _ListGroup and nineteen transaction types go to _TransactionGroup.
        ' Company, AllTransaction and the temporary values fall to _Empty_. Example: Vendor gives
        ' _ListGroup, Deposit gives _TransactionGroup and Company gives _Empty_. A new record type
        ' has to be added to one of these two conditions, otherwise AllowPrompt returns True for
        ' it only when both prompt modes are AlwaysPrompt.
        Dim output As QBRecordType

        ' The conditions use Or rather than OrElse, so every comparison is evaluated. For plain
        ' enum comparisons this affects only the work done, never the result.
        If enmQBRecordType = QBRecordType.Account Or _
        enmQBRecordType = QBRecordType.Customer Or _
        enmQBRecordType = QBRecordType.Employee Or _
        enmQBRecordType = QBRecordType.Item Or _
        enmQBRecordType = QBRecordType.OtherName Or _
        enmQBRecordType = QBRecordType.Vendor Then

            ' List types share one group so that AllowPrompt can apply the list prompt mode and
            ' the per-type list flags to them.
            output = QBRecordType._ListGroup
        ElseIf enmQBRecordType = QBRecordType.Bill Or _
        enmQBRecordType = QBRecordType.BillPaymentCheck Or _
        enmQBRecordType = QBRecordType.BillPaymentCreditCard Or _
        enmQBRecordType = QBRecordType.Check Or _
        enmQBRecordType = QBRecordType.CreditCardCharge Or _
        enmQBRecordType = QBRecordType.CreditCardCredit Or _
        enmQBRecordType = QBRecordType.CreditMemo Or _
        enmQBRecordType = QBRecordType.Deposit Or _
        enmQBRecordType = QBRecordType.Estimate Or _
        enmQBRecordType = QBRecordType.InventoryAdjustment Or _
        enmQBRecordType = QBRecordType.Invoice Or _
        enmQBRecordType = QBRecordType.ItemReceipt Or _
        enmQBRecordType = QBRecordType.JournalEntry Or _
        enmQBRecordType = QBRecordType.PurchaseOrder Or _
        enmQBRecordType = QBRecordType.ReceivePayment Or _
        enmQBRecordType = QBRecordType.SalesOrder Or _
        enmQBRecordType = QBRecordType.SalesReceipt Or _
        enmQBRecordType = QBRecordType.SalesTaxPaymentCheck Or _
        enmQBRecordType = QBRecordType.VendorCredit Then

            ' Transaction types share one group so that AllowPrompt can apply the single
            ' transaction prompt mode; there are no per-type flags for transactions.
            output = QBRecordType._TransactionGroup
        Else
            ' _Empty_ here marks a type outside both groups, so AllowPrompt assigns nothing in its
            ' group branches and returns False.
            output = QBRecordType._Empty_
        End If

        Return output
    End Function

#End Region

#Region " MyMessageBox Control [3.0.1.3] "

    ' This function checks the prompt setting in SourceLink configuration file and 
    ' return a Boolean value for the value of SourceLink.achrQBRecordItem.enmQBRecordType.
    Friend Function AllowPrompt(ByVal enmQBRecordType As QBRecordType, ByVal objSLConfig As GeminiConfig) As Boolean
        ' output starts as False. Any path that assigns nothing returns False, for example a type
        ' in neither group when the two modes are not both AlwaysPrompt.
        Dim output As Boolean

        ' This module checks the Callback configration file on the MyMessageBox settings.
        If objSLConfig.GetListPromptMode = GeminiConfig.PromptMode.AlwaysPrompt And _
        objSLConfig.GetTxnPromptMode = GeminiConfig.PromptMode.AlwaysPrompt Then
            ' When both modes are AlwaysPrompt the grouping is skipped, so even Company and the
            ' temporary types return True here.
            output = True
        Else
            ' From here on the list and transaction settings act independently. Example: with list
            ' mode DetailSetting and transaction mode AlwaysPrompt, Invoice returns True, Vendor
            ' returns GetAllowPromptVendor and Company returns False.
            Dim enmGroupType = QBRecordTypeGroupFinder(enmQBRecordType)
            ' Only the two group labels are tested, so an _Empty_ group falls through both
            ' branches and keeps the initial False.
            If enmGroupType = QBRecordType._ListGroup Then
                ' It is a Listitem Record
                If objSLConfig.GetListPromptMode = GeminiConfig.PromptMode.AlwaysPrompt Then
                    output = True
                ElseIf objSLConfig.GetListPromptMode = GeminiConfig.PromptMode.DetailSetting Then
                    ' Under DetailSetting each list type reads its own flag from the configuration
                    ' object, so the flags must be loaded before this is called.
                    If enmQBRecordType = QBRecordType.Account Then
                        output = objSLConfig.GetAllowPromptAccount
                    ElseIf enmQBRecordType = QBRecordType.Customer Then
                        output = objSLConfig.GetAllowPromptCustomer
                    ElseIf enmQBRecordType = QBRecordType.Employee Then
                        output = objSLConfig.GetAllowPromptEmployee
                    ElseIf enmQBRecordType = QBRecordType.Item Then
                        output = objSLConfig.GetAllowPromptItem
                    ElseIf enmQBRecordType = QBRecordType.OtherName Then
                        output = objSLConfig.GetAllowPromptOtherNames
                    ElseIf enmQBRecordType = QBRecordType.Vendor Then
                        output = objSLConfig.GetAllowPromptVendor
                    Else
                        ' Reached only if a seventh type is added to the list group without a flag
                        ' here; it then returns False.
                        output = False
                    End If
                Else
                    ' Any list mode other than AlwaysPrompt or DetailSetting returns False.
                    output = False
                End If
            ElseIf enmGroupType = QBRecordType._TransactionGroup Then
                ' It is a Transaction Record
                If objSLConfig.GetTxnPromptMode = GeminiConfig.PromptMode.AlwaysPrompt Then
                    ' A transaction prompts whenever the transaction mode is AlwaysPrompt,
                    ' whatever the list mode is.
                    output = True
                Else
                    ' Every other transaction mode returns False, DetailSetting included, because
                    ' no per-type transaction flags are read.
                    output = False
                End If
            End If
        End If

        ' The returned flag only reports the setting; showing or suppressing the prompt is left to
        ' the caller.
        Return output
    End Function

#End Region

#Region " Query Functions [3.0.1.3] "

    ' This function searches the current record and its list.
    Friend Function SearchQBRecordAndItsList(ByVal strTxnListID As String, _
    ByVal enmQBRecordType As QBRecordType) As QBRecordAndItsList

        ' Each supported type has its own branch below. Each branch leaves achrOutput with either
        ' the record and its links, or a blank QBRecordItem whose mode names the failure and whose
        ' ID is the one searched for. Callers can therefore tell which ID failed.
        Dim achrOutput As QBRecordAndItsList = Nothing
        ' Declared outside the Try so that the Catch block can end the session opened inside it.
        Dim objQBSession As QBFC5Lib.QBSessionManager = Nothing
        Try
            ' QBSessionManagerClass is the QBFC COM session object, and STR_APP_NAME is the name
            ' the application connects under. The empty file name selects the company file open in
            ' QuickBooks, and omDontCare accepts whichever open mode that file already has.
            objQBSession = New QBFC5Lib.QBSessionManagerClass
            objQBSession.OpenConnection("", STR_APP_NAME)
            objQBSession.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)
            ' The flag is raised only after BeginSession has succeeded. A failure in
            ' OpenConnection or BeginSession therefore reaches the Catch with the flag still
            ' False, and the Catch does not end the session.
            bolConnectionOpen = True
            ' The message set is built for the US edition at version 3.0, so only requests and
            ' fields available in that version can be appended to it.
            Dim requestMsgSet As IMsgSetRequest = objQBSession.CreateMsgSetRequest("US", 3, 0)
            ' The set starts empty. roeStop makes QuickBooks stop processing at the first request
            ' that fails.
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            ' List records (Customer, Vendor, Item, Account, Employee, OtherName) are looked up by
            ' ListID through ListIDList, and transactions by TxnID through TxnIDList. The same
            ' strTxnListID parameter carries either kind of ID, so the caller must pass the kind
            ' that matches enmQBRecordType.
            If enmQBRecordType = QBRecordType.Customer Then

                Dim objQBRequest As QBFC5Lib.ICustomerQuery = requestMsgSet.AppendCustomerQueryRq
                ' Only one ID is added, so a successful answer is read as a one-element list
                ' through GetAt(0).
                objQBRequest.ORCustomerListQuery.ListIDList.Add(strTxnListID)

                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)

                ' DoRequests sends the whole message set and waits for QuickBooks to answer.
                ' ResponseList holds one response per request, and index 0 belongs to this single
                ' query.
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                ' The response is taken before the session ends; its status and detail are read
                ' further down.
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)

                ' The session is ended and the connection closed before the status is examined.
                ' Notice windows and link parsing below therefore run with no session held. The
                ' flag is cleared so the Catch does not try to end the session again.
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                ' The code treats status 500 as a record that was not found, 3260 as missing
                ' permission and 0 as success. Any other code is reported as unexpected. Each
                ' failure result keeps the searched ID.
                If objQBResponse.StatusCode = 500 Then
                    ' The blank pair gets only a mode and an ID. Its link list stays empty, so
                    ' nothing is read from DataExt when a search fails.
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    ' The mode is set on the record item rather than returned separately, so
                    ' callers and CheckMyNoteDirectory read success or failure from
                    ' GetQBRecordMode.
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf objQBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf objQBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim objQBRecordRetList As QBFC5Lib.ICustomerRetList = objQBResponse.Detail
                    ' Detail holds the typed result list of this query. The cast to
                    ' ICustomerRetList is valid only because the request was a customer query.
                    Dim objQBRecordRet As QBFC5Lib.ICustomerRet = objQBRecordRetList.GetAt(0)
                    ' MakeQBRecordItem builds the QBRecordItem from the returned record. A fresh
                    ' empty ListOfLinkedItems is created here, and ReadLinkedFiles then fills it
                    ' in place through GetListOfLinkedFiles.
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Customer, objQBRecordRet), New ListOfLinkedItems)
                    ' Because STR_GUID was added to OwnerIDList, DataExtRetList carries only the
                    ' DataExt fields written under that owner ID. ReadLinkedFiles accepts a
                    ' Nothing list and leaves the links empty.
                    ReadLinkedFiles(objQBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ' The status code is shown in a small modal notice. Processing continues once
                    ' the user closes it, and the returned record is marked _UnexpectedError_.
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If


            ElseIf enmQBRecordType = QBRecordType.Vendor Then

                ' The vendor lookup mirrors the customer branch: a ListID filter through
                ' ORVendorListQuery, the same status handling and the same link reading.
                Dim objQBRequest As QBFC5Lib.IVendorQuery = requestMsgSet.AppendVendorQueryRq
                objQBRequest.ORVendorListQuery.ListIDList.Add(strTxnListID)

                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)

                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If objQBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf objQBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf objQBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim objQBRecordRetList As QBFC5Lib.IVendorRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.IVendorRet = objQBRecordRetList.GetAt(0)
                    ' Vendor records expose DataExtRetList directly. Items, handled next, first
                    ' need their variant unwrapped.
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Vendor, objQBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(objQBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Item Then

                ' Item queries return every kind of item. The returned IORItemRet wraps one of
                ' several item interfaces, and only the wrapped one carries DataExtRetList.
                Dim QBRequest As QBFC5Lib.IItemQuery = requestMsgSet.AppendItemQueryRq
                ' Item, Employee and OtherName queries use the general ORListQuery filter instead
                ' of a type-specific one; the ListID goes into its ListIDList.
                QBRequest.ORListQuery.ListIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IORItemRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IORItemRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Item, QBRecordRet), New ListOfLinkedItems)
                    ' Stays Nothing when the variant is none of those handled below.
                    ' ReadLinkedFiles then leaves the link list empty.
                    Dim objDataExtRetList As QBFC5Lib.IDataExtRetList = Nothing
                    ' ortype tells which interface the OR holds; only the matching property is
                    ' read. Example: a service item has ortype orirItemServiceRet, so its links
                    ' come from ItemServiceRet.DataExtRetList.
                    If QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemDiscountRet Then
                        Dim qbRecord As QBFC5Lib.IItemDiscountRet = QBRecordRet.ItemDiscountRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemFixedAssetRet Then
                        Dim qbRecord As QBFC5Lib.IItemFixedAssetRet = QBRecordRet.ItemFixedAssetRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemGroupRet Then
                        Dim qbRecord As QBFC5Lib.IItemGroupRet = QBRecordRet.ItemGroupRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemInventoryAssemblyRet Then
                        Dim qbRecord As QBFC5Lib.IItemInventoryAssemblyRet = QBRecordRet.ItemInventoryAssemblyRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemInventoryRet Then
                        Dim qbRecord As QBFC5Lib.IItemInventoryRet = QBRecordRet.ItemInventoryRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemNonInventoryRet Then
                        Dim qbRecord As QBFC5Lib.IItemNonInventoryRet = QBRecordRet.ItemNonInventoryRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemOtherChargeRet Then
                        Dim qbRecord As QBFC5Lib.IItemOtherChargeRet = QBRecordRet.ItemOtherChargeRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemPaymentRet Then
                        Dim qbRecord As QBFC5Lib.IItemPaymentRet = QBRecordRet.ItemPaymentRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemSalesTaxGroupRet Then
                        Dim qbRecord As QBFC5Lib.IItemSalesTaxGroupRet = QBRecordRet.ItemSalesTaxGroupRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemSalesTaxRet Then
                        Dim qbRecord As QBFC5Lib.IItemSalesTaxRet = QBRecordRet.ItemSalesTaxRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemServiceRet Then
                        Dim qbRecord As QBFC5Lib.IItemServiceRet = QBRecordRet.ItemServiceRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = QBFC5Lib.ENORItemRet.orirItemSubtotalRet Then
                        Dim qbRecord As QBFC5Lib.IItemSubtotalRet = QBRecordRet.ItemSubtotalRet
                        objDataExtRetList = qbRecord.DataExtRetList
                    ElseIf QBRecordRet.ortype = -1 Then
                        ' Not Found
                    End If
                    ' Called for every item variant, the unmatched one included, because a Nothing
                    ' list is read as having no links.
                    ReadLinkedFiles(objDataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Account Then

                ' Accounts use ORAccountListQuery with a ListID. Status handling and link reading
                ' match the other list branches.
                Dim QBRequest As QBFC5Lib.IAccountQuery = requestMsgSet.AppendAccountQueryRq
                QBRequest.ORAccountListQuery.ListIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IAccountRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IAccountRet = QBRecordRetList.GetAt(0)
                    ' MakeQBRecordItem receives the account interface together with
                    ' QBRecordType.Account. The type and the interface are paired by hand in every
                    ' branch, so a copied branch needs both changed.
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Account, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                     QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Employee Then

                ' Employees are filtered through the general ORListQuery by ListID, like items and
                ' other names.
                Dim QBRequest As QBFC5Lib.IEmployeeQuery = requestMsgSet.AppendEmployeeQueryRq
                QBRequest.ORListQuery.ListIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IEmployeeRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IEmployeeRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Employee, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                     QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.OtherName Then

                ' OtherName is the last list type. Its result joins the list group for prompting
                ' and uses ldetOtherName when links are written.
                Dim QBRequest As QBFC5Lib.IOtherNameQuery = requestMsgSet.AppendOtherNameQueryRq
                QBRequest.ORListQuery.ListIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IOtherNameRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IOtherNameRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.OtherName, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Invoice Then

                ' Invoice, Bill, Deposit, InventoryAdjustment and SalesTaxPaymentCheck each have
                ' their own OR filter type. SalesOrder uses ORTxnNoAccountQuery and the remaining
                ' transactions use ORTxnQuery. Each of them takes the TxnID through TxnIDList.
                Dim QBRequest As QBFC5Lib.IInvoiceQuery = requestMsgSet.AppendInvoiceQueryRq
                QBRequest.ORInvoiceQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IInvoiceRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IInvoiceRet = QBRecordRetList.GetAt(0)
                    ' From here on, transaction records go through the same MakeQBRecordItem and
                    ' ReadLinkedFiles steps as list records; only the typed interfaces differ.
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Invoice, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.SalesOrder Then

                ' The sales order filter is ORTxnNoAccountQuery. Its TxnIDList takes the same kind
                ' of TxnID as the other transaction filters.
                Dim QBRequest As QBFC5Lib.ISalesOrderQuery = requestMsgSet.AppendSalesOrderQueryRq
                QBRequest.ORTxnNoAccountQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ISalesOrderRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ISalesOrderRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.SalesOrder, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Check Then

                ' Checks use the common ORTxnQuery filter, as do most of the transaction branches
                ' that follow.
                Dim QBRequest As QBFC5Lib.ICheckQuery = requestMsgSet.AppendCheckQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ICheckRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ICheckRet = QBRecordRetList.GetAt(0)
                    ' Check records come back as ICheckRet and are paired with QBRecordType.Check;
                    ' the DataExt list is read from the check itself.
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Check, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.PurchaseOrder Then

                ' Purchase orders are read here only for their header and links. Their line items
                ' are requested in ConstructTextEmailBody instead.
                Dim QBRequest As QBFC5Lib.IPurchaseOrderQuery = requestMsgSet.AppendPurchaseOrderQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IPurchaseOrderRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IPurchaseOrderRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.PurchaseOrder, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Bill Then

                ' Bills use their own ORBillQuery filter with a TxnID.
                Dim QBRequest As QBFC5Lib.IBillQuery = requestMsgSet.AppendBillQueryRq
                QBRequest.ORBillQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IBillRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IBillRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Bill, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.BillPaymentCheck Then

                ' Bill payments by check and by credit card are separate query and record types,
                ' each with its own branch and DataExt type.
                Dim QBRequest As QBFC5Lib.IBillPaymentCheckQuery = requestMsgSet.AppendBillPaymentCheckQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IBillPaymentCheckRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IBillPaymentCheckRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.BillPaymentCheck, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.BillPaymentCreditCard Then

                ' The credit card variant of a bill payment uses ORTxnQuery and
                ' IBillPaymentCreditCardRet.
                Dim QBRequest As QBFC5Lib.IBillPaymentCreditCardQuery = requestMsgSet.AppendBillPaymentCreditCardQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IBillPaymentCreditCardRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IBillPaymentCreditCardRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.BillPaymentCreditCard, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.CreditCardCharge Then

                ' Credit card charges and credits are separate record types and are queried
                ' separately.
                Dim QBRequest As QBFC5Lib.ICreditCardChargeQuery = requestMsgSet.AppendCreditCardChargeQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ICreditCardChargeRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ICreditCardChargeRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.CreditCardCharge, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.CreditCardCredit Then

                ' Credit card credits follow the same pattern with ICreditCardCreditRet.
                Dim QBRequest As QBFC5Lib.ICreditCardCreditQuery = requestMsgSet.AppendCreditCardCreditQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ICreditCardCreditRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ICreditCardCreditRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.CreditCardCredit, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.CreditMemo Then

                ' Credit memos are read here for their links only. Their lines are gathered in
                ' ConstructTextEmailBody.
                Dim QBRequest As QBFC5Lib.ICreditMemoQuery = requestMsgSet.AppendCreditMemoQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ICreditMemoRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ICreditMemoRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.CreditMemo, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Deposit Then

                ' Deposits use their own ORDepositQuery filter with a TxnID.
                Dim QBRequest As QBFC5Lib.IDepositQuery = requestMsgSet.AppendDepositQueryRq
                QBRequest.ORDepositQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IDepositRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IDepositRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Deposit, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Estimate Then

                ' Estimates are read here without line items. ConstructTextEmailBody requests the
                ' lines when it builds the estimate file.
                Dim QBRequest As QBFC5Lib.IEstimateQuery = requestMsgSet.AppendEstimateQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IEstimateRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IEstimateRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Estimate, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.InventoryAdjustment Then

                ' Inventory adjustments use their own ORInventoryAdjustmentQuery filter.
                Dim QBRequest As QBFC5Lib.IInventoryAdjustmentQuery = requestMsgSet.AppendInventoryAdjustmentQueryRq
                QBRequest.ORInventoryAdjustmentQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IInventoryAdjustmentRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IInventoryAdjustmentRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.InventoryAdjustment, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.ItemReceipt Then

                ' Item receipts use the common ORTxnQuery filter.
                Dim QBRequest As QBFC5Lib.IItemReceiptQuery = requestMsgSet.AppendItemReceiptQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IItemReceiptRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IItemReceiptRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.ItemReceipt, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.JournalEntry Then

                Dim QBRequest As QBFC5Lib.IJournalEntryQuery = requestMsgSet.AppendJournalEntryQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)
                ' Only the JournalEntry query in this method asks for line items. The other
                ' branches leave IncludeLineItems unset, so their records are returned without it.
                QBRequest.IncludeLineItems.SetValue(True)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IJournalEntryRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IJournalEntryRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.JournalEntry, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.ReceivePayment Then

                ' Received payments use the common ORTxnQuery filter.
                Dim QBRequest As QBFC5Lib.IReceivePaymentQuery = requestMsgSet.AppendReceivePaymentQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IReceivePaymentRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IReceivePaymentRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.ReceivePayment, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.SalesReceipt Then

                ' Sales receipts use the common ORTxnQuery filter here, the same as in
                ' ConstructTextEmailBody.
                Dim QBRequest As QBFC5Lib.ISalesReceiptQuery = requestMsgSet.AppendSalesReceiptQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ISalesReceiptRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ISalesReceiptRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.SalesReceipt, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.SalesTaxPaymentCheck Then

                ' Sales tax payment checks use their own ORSalesTaxPaymentCheckQuery filter.
                Dim QBRequest As QBFC5Lib.ISalesTaxPaymentCheckQuery = requestMsgSet.AppendSalesTaxPaymentCheckQueryRq
                QBRequest.ORSalesTaxPaymentCheckQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.ISalesTaxPaymentCheckRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.ISalesTaxPaymentCheckRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.SalesTaxPaymentCheck, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.VendorCredit Then

                ' Vendor credits are the last transaction type with a query branch.
                Dim QBRequest As QBFC5Lib.IVendorCreditQuery = requestMsgSet.AppendVendorCreditQueryRq
                QBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRetList As QBFC5Lib.IVendorCreditRetList = QBResponse.Detail
                    Dim QBRecordRet As QBFC5Lib.IVendorCreditRet = QBRecordRetList.GetAt(0)
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.VendorCredit, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            ElseIf enmQBRecordType = QBRecordType.Company Then

                ' The company query has no ID filter, because a company file holds one company
                ' record. strTxnListID is used only to tag failure results.
                Dim QBRequest As QBFC5Lib.ICompanyQuery = requestMsgSet.AppendCompanyQueryRq

                ' Set owner's identify code
                QBRequest.OwnerIDList.Add(STR_GUID)

                Dim QBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
                Dim QBResponse As QBFC5Lib.IResponse = QBResponseMsgSet.ResponseList.GetAt(0)

                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If QBResponse.StatusCode = 500 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._NotFound_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 3260 Then
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._InsufficientPermission_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                ElseIf QBResponse.StatusCode = 0 Then
                    ' Retreive current record data.
                    Dim QBRecordRet As QBFC5Lib.ICompanyRet = QBResponse.Detail
                    ' For the company query Detail is the record itself rather than a list, so no
                    ' GetAt(0) is needed.
                    achrOutput = New QBRecordAndItsList(QBRecordItemHelper.MakeQBRecordItem(QBRecordType.Company, QBRecordRet), New ListOfLinkedItems)
                    ReadLinkedFiles(QBRecordRet.DataExtRetList, achrOutput.GetListOfLinkedFiles)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                      QBResponse.StatusCode.ToString & ")")
                    achrOutput = New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
                    achrOutput.GetQBRecordItem.SetQBRecordMode(QBRecordType._UnexpectedError_)
                    achrOutput.GetQBRecordItem.SetListTxnID(strTxnListID)
                End If

            End If

            ' Runs on the result of whichever branch ran, success or failure. It also creates the
            ' MyNote directory when it is missing, so even a failed search can create it.
            CheckMyNoteDirectory(achrOutput)

            Return achrOutput
        Catch ex As Exception
            ' The flag is True only between BeginSession and the explicit close. The session is
            ' therefore ended here only when the failure happened inside that window, for example
            ' in DoRequests.
            If bolConnectionOpen = True Then
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False
            End If
            ' The exception text is matched by its prefix to choose the notice: a modal window
            ' open in QuickBooks, no company file open, or any other error shown with its raw
            ' message. The codes QWH-201 to QWH-203 identify this method.
            If ex.Message.StartsWith("A modal dialog") Then
                ShowNoticeWindow("QuickBooks modal window is opened:" & vbCrLf & _
                 "Please close the modal window, and try again.", "Warning [QWH-202]")
            ElseIf ex.Message.StartsWith("If the QuickBooks company data file is not open") Then
                ShowNoticeWindow("QuickBooks file is not opened:" & vbCrLf & _
                 "Please close QuickBooks and SourceLink completely, and start again.", "Warning [QWH-203]")
            Else
                ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [QWH-201]")
            End If
            ' Unlike the status-based failures, this pair gets no mode or ID here, and
            ' CheckMyNoteDirectory is not run for it.
            Return New QBRecordAndItsList(New QBRecordItem, New ListOfLinkedItems)
        End Try

    End Function

    ''' <summary>
    ''' Reads one sales or purchase transaction with its lines and hands its number, date, address
    ''' lines, per-line columns and formatted totals to a ConstructRecordFile builder. Only Invoice,
    ''' SalesOrder, PurchaseOrder, Estimate, SalesReceipt and CreditMemo have branches. Status 500
    ''' and 3260 end without a message, other non-zero codes show a small notice, and exceptions
    ''' show a QWH-221 to QWH-223 notice.
    ''' </summary>
    Friend Sub ConstructTextEmailBody( _
    ByVal strTxnListID As String, _
    ByVal enmQBRecordType As QBRecordType)
        Dim objQBSession As QBFC5Lib.QBSessionManager = Nothing
        Try
            objQBSession = New QBFC5Lib.QBSessionManagerClass
            objQBSession.OpenConnection("", STR_APP_NAME)
            objQBSession.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)
            bolConnectionOpen = True
            Dim objRequestMsgSet As IMsgSetRequest = _
              objQBSession.CreateMsgSetRequest("US", 3, 0)
            objRequestMsgSet.ClearRequests()
            objRequestMsgSet.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop
            ' IncludeLineItems is set in every branch here because the line loops below read the
            ' line lists of the returned record.
            If enmQBRecordType = QBRecordType.Invoice Then
                Dim objQBRequest As QBFC5Lib.IInvoiceQuery = objRequestMsgSet.AppendInvoiceQueryRq
                objQBRequest.ORInvoiceQuery.TxnIDList.Add(strTxnListID)
                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)
                objQBRequest.IncludeLineItems.SetValue(True)
                ' As in the search method, the response is taken and the session closed before any
                ' of the record is read.
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objRequestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If objQBResponse.StatusCode = 500 Then
                    ' Not Found.
                ElseIf objQBResponse.StatusCode = 3260 Then
                    ' Do nothing.
                ElseIf objQBResponse.StatusCode = 0 Then
                    ' Get each property of this invoice.
                    Dim objQBRecordRetList As QBFC5Lib.IInvoiceRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.IInvoiceRet = objQBRecordRetList.GetAt(0)

                    ' Invoice Number
                    Dim invoiceNumber As String
                    ' A missing RefNumber becomes an empty string, so the builder always receives
                    ' a string.
                    If Not objQBRecordRet.RefNumber Is Nothing Then invoiceNumber = objQBRecordRet.RefNumber.GetValue Else invoiceNumber = ""
                    ' Date
                    Dim invoiceDate As DateTime
                    ' A missing TxnDate leaves invoiceDate at the default DateTime value.
                    ' ToShortDateString then prints that default rather than an empty field.
                    If Not objQBRecordRet.TxnDate Is Nothing Then invoiceDate = objQBRecordRet.TxnDate.GetValue
                    ' Bill Address
                    Dim addressArray As New ArrayList
                    ' Address lines are gathered in print order: Addr1 to Addr4 only when present,
                    ' then one combined city line that is always added, then Country when present.
                    ' With no BillAddress at all the list stays empty.
                    If Not objQBRecordRet.BillAddress Is Nothing Then
                        ' In a single-line If, the statements after the colon belong to the Then
                        ' part, so the Add runs only when Addr1 exists.
                        If Not objQBRecordRet.BillAddress.Addr1 Is Nothing Then Dim address1 As String = objQBRecordRet.BillAddress.Addr1.GetValue : addressArray.Add(address1)
                        If Not objQBRecordRet.BillAddress.Addr2 Is Nothing Then Dim address2 As String = objQBRecordRet.BillAddress.Addr2.GetValue : addressArray.Add(address2)
                        If Not objQBRecordRet.BillAddress.Addr3 Is Nothing Then Dim address3 As String = objQBRecordRet.BillAddress.Addr3.GetValue : addressArray.Add(address3)
                        If Not objQBRecordRet.BillAddress.Addr4 Is Nothing Then Dim address4 As String = objQBRecordRet.BillAddress.Addr4.GetValue : addressArray.Add(address4)
                        Dim address5 As String
                        If objQBRecordRet.BillAddress.City Is Nothing Then
                            address5 = ""
                        Else : address5 = objQBRecordRet.BillAddress.City.GetValue
                        End If
                        Dim address6 As String
                        If objQBRecordRet.BillAddress.State Is Nothing Then
                            address6 = ""
                        Else : address6 = objQBRecordRet.BillAddress.State.GetValue
                        End If
                        Dim address7 As String
                        If objQBRecordRet.BillAddress.PostalCode Is Nothing Then
                            address7 = ""
                        Else : address7 = objQBRecordRet.BillAddress.PostalCode.GetValue
                        End If
                        ' The combined line is built even from blanks. Example: City Town, State
                        ' ST and PostalCode 12345 give Town, ST 12345. With all three missing the
                        ' line is a comma followed by two spaces.
                        Dim fullLastLine As String = address5 & ", " & address6 & " " & address7
                        addressArray.Add(fullLastLine)
                        ' Country, when present, is always the last entry, after the combined city
                        ' line.
                        If Not objQBRecordRet.BillAddress.Country Is Nothing Then Dim address8 As String = objQBRecordRet.BillAddress.Country.GetValue() : addressArray.Add(address8)
                    End If

                    ' List of Items in Sales
                    Dim itemName As New ArrayList
                    Dim itemDescription As New ArrayList
                    Dim itemRate As New ArrayList
                    Dim itemQuantity As New ArrayList
                    Dim itemAmount As New ArrayList

                    ' The five lists are parallel. Each invoice line adds exactly one entry to
                    ' every list, with an empty string standing in for a missing field, so index k
                    ' in each list refers to the same line.
                    For i = 0 To objQBRecordRet.ORInvoiceLineRetList.Count - 1 Step 1
                        Dim orQBRecordRet As QBFC5Lib.IORInvoiceLineRet = objQBRecordRet.ORInvoiceLineRetList.GetAt(i)
                        ' A line whose OR wrapper is Nothing adds nothing to any list, which keeps
                        ' all five lists the same length.
                        If Not orQBRecordRet Is Nothing Then
                            ' A line without ItemRef puts an empty string in the name column.
                            If orQBRecordRet.InvoiceLineRet.ItemRef Is Nothing Then
                                itemName.Add("")
                            Else : itemName.Add(orQBRecordRet.InvoiceLineRet.ItemRef.FullName.GetValue)
                            End If

                            If orQBRecordRet.InvoiceLineRet.Desc Is Nothing Then
                                itemDescription.Add("")
                            Else : itemDescription.Add(orQBRecordRet.InvoiceLineRet.Desc.GetValue)
                            End If
                            ' Rate and amount go through FormatCurrency, which converts the string
                            ' and formats it with the machine's regional currency settings.
                            ' Quantity is passed as the library's plain string.
                            If orQBRecordRet.InvoiceLineRet.ORRate Is Nothing Then
                                itemRate.Add("")
                            Else : itemRate.Add(FormatCurrency(orQBRecordRet.InvoiceLineRet.ORRate.Rate.GetAsString))
                            End If
                            If orQBRecordRet.InvoiceLineRet.Quantity Is Nothing Then
                                itemQuantity.Add("")
                            Else : itemQuantity.Add(orQBRecordRet.InvoiceLineRet.Quantity.GetAsString)
                            End If
                            If orQBRecordRet.InvoiceLineRet.Amount Is Nothing Then
                                itemAmount.Add("")
                            Else : itemAmount.Add(FormatCurrency(orQBRecordRet.InvoiceLineRet.Amount.GetAsString))
                            End If
                        End If
                    Next

                    ' Subtotal
                    Dim subtotal As Double = objQBRecordRet.Subtotal.GetValue
                    ' Sales tax
                    Dim salesTax As Double = objQBRecordRet.SalesTaxTotal.GetValue
                    ' Total amount
                    Dim totalAmount As Double = subtotal + salesTax

                    ' The total is recomputed as subtotal plus sales tax rather than read from the
                    ' record, and then all three values are formatted. Example: 100 and 8.25 give
                    ' 108.25, shown as $108.25 under US settings.
                    Dim strSubtotal As String = FormatCurrency(subtotal.ToString)
                    Dim strSalesTax As String = FormatCurrency(salesTax.ToString)
                    Dim strTotal As String = FormatCurrency(totalAmount.ToString)

                    ' File construction
                    Dim objConstruction As New ConstructRecordFile
                    ' ConstructInvoiceFile takes its arguments by position, and all five line
                    ' lists are ArrayList. A swap of two lists would still compile, so the order
                    ' must match that method's parameters.
                    objConstruction.ConstructInvoiceFile( _
                    invoiceNumber, _
                    invoiceDate.ToShortDateString, _
                    addressArray, _
                    itemName, _
                    itemDescription, _
                    itemRate, _
                    itemQuantity, _
                    itemAmount, _
                    strSubtotal, _
                    strSalesTax, _
                    strTotal)
                Else
                    ' Any status other than 0, 500 or 3260 is shown to the user, and no file is
                    ' built.
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                End If

            ElseIf enmQBRecordType = QBRecordType.SalesOrder Then
                ' The sales order branch repeats the invoice steps with ORTxnNoAccountQuery and
                ' the SalesOrderLine types. It hands the same set of values to
                ' ConstructSalesOrderFile.
                Dim objQBRequest As QBFC5Lib.ISalesOrderQuery = objRequestMsgSet.AppendSalesOrderQueryRq
                objQBRequest.ORTxnNoAccountQuery.TxnIDList.Add(strTxnListID)
                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)
                objQBRequest.IncludeLineItems.SetValue(True)
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objRequestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                ' A sales order that is not found or not permitted leaves no trace and shows no
                ' message, so the caller cannot tell that no file was built.
                If objQBResponse.StatusCode = 500 Then
                    ' Not Found.
                ElseIf objQBResponse.StatusCode = 3260 Then
                    ' Do nothing.
                ElseIf objQBResponse.StatusCode = 0 Then
                    ' Get each property of this sales order.
                    Dim objQBRecordRetList As QBFC5Lib.ISalesOrderRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.ISalesOrderRet = objQBRecordRetList.GetAt(0)

                    ' Sales Order Number
                    Dim txnFieldNumber As String
                    If Not objQBRecordRet.RefNumber Is Nothing Then txnFieldNumber = objQBRecordRet.RefNumber.GetValue Else txnFieldNumber = ""
                    ' Date
                    Dim txnFieldgDate As DateTime
                    If Not objQBRecordRet.TxnDate Is Nothing Then txnFieldgDate = objQBRecordRet.TxnDate.GetValue
                    ' Bill Address
                    Dim addressArray As New ArrayList
                    If Not objQBRecordRet.BillAddress Is Nothing Then
                        If Not objQBRecordRet.BillAddress.Addr1 Is Nothing Then Dim address1 As String = objQBRecordRet.BillAddress.Addr1.GetValue : addressArray.Add(address1)
                        If Not objQBRecordRet.BillAddress.Addr2 Is Nothing Then Dim address2 As String = objQBRecordRet.BillAddress.Addr2.GetValue : addressArray.Add(address2)
                        If Not objQBRecordRet.BillAddress.Addr3 Is Nothing Then Dim address3 As String = objQBRecordRet.BillAddress.Addr3.GetValue : addressArray.Add(address3)
                        If Not objQBRecordRet.BillAddress.Addr4 Is Nothing Then Dim address4 As String = objQBRecordRet.BillAddress.Addr4.GetValue : addressArray.Add(address4)
                        Dim address5 As String
                        If objQBRecordRet.BillAddress.City Is Nothing Then
                            address5 = ""
                        Else : address5 = objQBRecordRet.BillAddress.City.GetValue
                        End If
                        Dim address6 As String
                        If objQBRecordRet.BillAddress.State Is Nothing Then
                            address6 = ""
                        Else : address6 = objQBRecordRet.BillAddress.State.GetValue
                        End If
                        Dim address7 As String
                        If objQBRecordRet.BillAddress.PostalCode Is Nothing Then
                            address7 = ""
                        Else : address7 = objQBRecordRet.BillAddress.PostalCode.GetValue
                        End If
                        Dim fullLastLine As String = address5 & ", " & address6 & " " & address7
                        addressArray.Add(fullLastLine)
                        If Not objQBRecordRet.BillAddress.Country Is Nothing Then Dim address8 As String = objQBRecordRet.BillAddress.Country.GetValue() : addressArray.Add(address8)
                    End If

                    ' List of Items in Sales
                    Dim itemName As New ArrayList
                    Dim itemDescription As New ArrayList
                    Dim itemRate As New ArrayList
                    Dim itemQuantity As New ArrayList
                    Dim itemAmount As New ArrayList

                    ' Each sales order line adds one entry to each of the five lists, keeping the
                    ' same parallel order as the invoice branch.
                    For i = 0 To objQBRecordRet.ORSalesOrderLineRetList.Count - 1 Step 1
                        Dim orQBRecordRet As QBFC5Lib.IORSalesOrderLineRet = objQBRecordRet.ORSalesOrderLineRetList.GetAt(i)
                        If Not orQBRecordRet Is Nothing Then
                            If orQBRecordRet.SalesOrderLineRet.ItemRef Is Nothing Then
                                itemName.Add("")
                            Else : itemName.Add(orQBRecordRet.SalesOrderLineRet.ItemRef.FullName.GetValue)
                            End If
                            If orQBRecordRet.SalesOrderLineRet.Desc Is Nothing Then
                                itemDescription.Add("")
                            Else : itemDescription.Add(orQBRecordRet.SalesOrderLineRet.Desc.GetValue)
                            End If
                            If orQBRecordRet.SalesOrderLineRet.ORRate Is Nothing Then
                                itemRate.Add("")
                            Else : itemRate.Add(FormatCurrency(orQBRecordRet.SalesOrderLineRet.ORRate.Rate.GetAsString))
                            End If
                            If orQBRecordRet.SalesOrderLineRet.Quantity Is Nothing Then
                                itemQuantity.Add("")
                            Else : itemQuantity.Add(orQBRecordRet.SalesOrderLineRet.Quantity.GetAsString)
                            End If
                            If orQBRecordRet.SalesOrderLineRet.Amount Is Nothing Then
                                itemAmount.Add("")
                            Else : itemAmount.Add(FormatCurrency(orQBRecordRet.SalesOrderLineRet.Amount.GetAsString))
                            End If
                        End If
                    Next

                    ' Subtotal
                    Dim subtotal As Double = objQBRecordRet.Subtotal.GetValue
                    ' Sales tax
                    Dim salesTax As Double = objQBRecordRet.SalesTaxTotal.GetValue
                    ' Total amount
                    Dim totalAmount As Double = subtotal + salesTax

                    Dim strSubtotal As String = FormatCurrency(subtotal.ToString)
                    Dim strSalesTax As String = FormatCurrency(salesTax.ToString)
                    Dim strTotal As String = FormatCurrency(totalAmount.ToString)

                    ' File construction
                    Dim objConstruction As New ConstructRecordFile
                    ' The arguments follow the invoice order: number, date, address lines, then
                    ' name, description, rate, quantity and amount, then subtotal, tax and total.
                    objConstruction.ConstructSalesOrderFile( _
                    txnFieldNumber, _
                    txnFieldgDate.ToShortDateString, _
                    addressArray, _
                    itemName, _
                    itemDescription, _
                    itemRate, _
                    itemQuantity, _
                    itemAmount, _
                    strSubtotal, _
                    strSalesTax, _
                    strTotal)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                End If

            ElseIf enmQBRecordType = QBRecordType.PurchaseOrder Then
                ' Purchase orders print the vendor address and carry three extra per-line columns:
                ' customer, received quantity and manual-close state. They pass a single total.
                Dim objQBRequest As QBFC5Lib.IPurchaseOrderQuery = objRequestMsgSet.AppendPurchaseOrderQueryRq
                objQBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)
                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)
                objQBRequest.IncludeLineItems.SetValue(True)
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objRequestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If objQBResponse.StatusCode = 500 Then
                    ' Not Found.
                ElseIf objQBResponse.StatusCode = 3260 Then
                    ' Do nothing.
                ElseIf objQBResponse.StatusCode = 0 Then

                    ' Get each property of this Purchase Order.
                    Dim objQBRecordRetList As QBFC5Lib.IPurchaseOrderRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.IPurchaseOrderRet = objQBRecordRetList.GetAt(0)

                    ' Purchase Order Number
                    Dim txnFieldNumber As String
                    If Not objQBRecordRet.RefNumber Is Nothing Then txnFieldNumber = objQBRecordRet.RefNumber.GetValue Else txnFieldNumber = ""
                    ' Date
                    Dim txnFieldgDate As DateTime
                    If Not objQBRecordRet.TxnDate Is Nothing Then txnFieldgDate = objQBRecordRet.TxnDate.GetValue
                    ' Vendor Address
                    Dim addressArray As New ArrayList
                    ' VendorAddress takes the place of BillAddress here and is assembled by the
                    ' same rules.
                    If Not objQBRecordRet.VendorAddress Is Nothing Then
                        If Not objQBRecordRet.VendorAddress.Addr1 Is Nothing Then Dim address1 As String = objQBRecordRet.VendorAddress.Addr1.GetValue : addressArray.Add(address1)
                        If Not objQBRecordRet.VendorAddress.Addr2 Is Nothing Then Dim address2 As String = objQBRecordRet.VendorAddress.Addr2.GetValue : addressArray.Add(address2)
                        If Not objQBRecordRet.VendorAddress.Addr3 Is Nothing Then Dim address3 As String = objQBRecordRet.VendorAddress.Addr3.GetValue : addressArray.Add(address3)
                        If Not objQBRecordRet.VendorAddress.Addr4 Is Nothing Then Dim address4 As String = objQBRecordRet.VendorAddress.Addr4.GetValue : addressArray.Add(address4)
                        Dim address5 As String
                        If objQBRecordRet.VendorAddress.City Is Nothing Then
                            address5 = ""
                        Else : address5 = objQBRecordRet.VendorAddress.City.GetValue
                        End If
                        Dim address6 As String
                        If objQBRecordRet.VendorAddress.State Is Nothing Then
                            address6 = ""
                        Else : address6 = objQBRecordRet.VendorAddress.State.GetValue
                        End If
                        Dim address7 As String
                        If objQBRecordRet.VendorAddress.PostalCode Is Nothing Then
                            address7 = ""
                        Else : address7 = objQBRecordRet.VendorAddress.PostalCode.GetValue
                        End If
                        Dim fullLastLine As String = address5 & ", " & address6 & " " & address7
                        addressArray.Add(fullLastLine)
                        If Not objQBRecordRet.VendorAddress.Country Is Nothing Then Dim address8 As String = objQBRecordRet.VendorAddress.Country.GetValue() : addressArray.Add(address8)
                    End If

                    ' List of Items in Purchase
                    Dim itemName As New ArrayList
                    ' customerName, receiveItems and isLineFullyReceive extend the parallel lists.
                    ' The last one holds Boolean values rather than strings.
                    Dim customerName As New ArrayList
                    Dim itemDescription As New ArrayList
                    Dim itemRate As New ArrayList
                    Dim itemQuantity As New ArrayList
                    Dim itemAmount As New ArrayList
                    Dim receiveItems As New ArrayList
                    Dim isLineFullyReceive As New ArrayList

                    For i = 0 To objQBRecordRet.ORPurchaseOrderLineRetList.Count - 1 Step 1
                        Dim orQBRecordRet As QBFC5Lib.IORPurchaseOrderLineRet = objQBRecordRet.ORPurchaseOrderLineRetList.GetAt(i)
                        If Not orQBRecordRet Is Nothing Then
                            If orQBRecordRet.PurchaseOrderLineRet.ItemRef Is Nothing Then
                                itemName.Add("")
                            Else : itemName.Add(orQBRecordRet.PurchaseOrderLineRet.ItemRef.FullName.GetValue)
                            End If
                            If orQBRecordRet.PurchaseOrderLineRet.CustomerRef Is Nothing Then
                                customerName.Add("")
                            Else : customerName.Add(orQBRecordRet.PurchaseOrderLineRet.CustomerRef.FullName.GetValue)
                            End If
                            If orQBRecordRet.PurchaseOrderLineRet.Desc Is Nothing Then
                                itemDescription.Add("")
                            Else : itemDescription.Add(orQBRecordRet.PurchaseOrderLineRet.Desc.GetValue)
                            End If
                            ' Purchase order lines expose Rate directly instead of through ORRate.
                            If orQBRecordRet.PurchaseOrderLineRet.Rate Is Nothing Then
                                itemRate.Add("")
                            Else : itemRate.Add(FormatCurrency(orQBRecordRet.PurchaseOrderLineRet.Rate.GetAsString))
                            End If
                            If orQBRecordRet.PurchaseOrderLineRet.Quantity Is Nothing Then
                                itemQuantity.Add("")
                            Else : itemQuantity.Add(orQBRecordRet.PurchaseOrderLineRet.Quantity.GetAsString)
                            End If
                            If orQBRecordRet.PurchaseOrderLineRet.Amount Is Nothing Then
                                itemAmount.Add("")
                            Else : itemAmount.Add(FormatCurrency(orQBRecordRet.PurchaseOrderLineRet.Amount.GetAsString))
                            End If
                            If orQBRecordRet.PurchaseOrderLineRet.ReceivedQuantity Is Nothing Then
                                receiveItems.Add("")
                            Else : receiveItems.Add(orQBRecordRet.PurchaseOrderLineRet.ReceivedQuantity.GetAsString)
                            End If
                            ' The list is filled from IsManuallyClosed alone, and a missing value
                            ' counts as False.
                            If orQBRecordRet.PurchaseOrderLineRet.IsManuallyClosed Is Nothing Then
                                isLineFullyReceive.Add(False)
                            Else : isLineFullyReceive.Add(orQBRecordRet.PurchaseOrderLineRet.IsManuallyClosed.GetValue)
                            End If
                        End If
                    Next

                    ' Total Amount
                    Dim totalAmount As Double = objQBRecordRet.TotalAmount.GetValue
                    ' The purchase order total is read from TotalAmount rather than computed from
                    ' the lines, and it is the only total passed to the builder.
                    Dim strTotal As String = FormatCurrency(totalAmount.ToString)

                    ' File construction
                    Dim objConstruction As New ConstructRecordFile
                    ' Eight line lists are passed here, in the order name, customer, description,
                    ' rate, quantity, amount, received and closed. A change to
                    ' ConstructPurchaseOrderFile must keep this order.
                    objConstruction.ConstructPurchaseOrderFile( _
                    txnFieldNumber, _
                    txnFieldgDate.ToShortDateString, _
                    addressArray, _
                    itemName, _
                    customerName, _
                    itemDescription, _
                    itemRate, _
                    itemQuantity, _
                    itemAmount, _
                    receiveItems, _
                    isLineFullyReceive, _
                    strTotal)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                End If

            ElseIf enmQBRecordType = QBRecordType.Estimate Then
                ' Estimate lines carry a markup as well as a rate and an amount. The code computes
                ' one extra column, the line total, itself.
                Dim objQBRequest As QBFC5Lib.IEstimateQuery = objRequestMsgSet.AppendEstimateQueryRq
                objQBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)
                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)
                objQBRequest.IncludeLineItems.SetValue(True)
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objRequestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If objQBResponse.StatusCode = 500 Then
                    ' Not Found.
                ElseIf objQBResponse.StatusCode = 3260 Then
                    ' Do nothing.
                ElseIf objQBResponse.StatusCode = 0 Then

                    Dim objQBRecordRetList As QBFC5Lib.IEstimateRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.IEstimateRet = objQBRecordRetList.GetAt(0)

                    ' Bill Address
                    Dim addressArray As New ArrayList
                    If Not objQBRecordRet.BillAddress Is Nothing Then
                        If Not objQBRecordRet.BillAddress.Addr1 Is Nothing Then Dim address1 As String = objQBRecordRet.BillAddress.Addr1.GetValue : addressArray.Add(address1)
                        If Not objQBRecordRet.BillAddress.Addr2 Is Nothing Then Dim address2 As String = objQBRecordRet.BillAddress.Addr2.GetValue : addressArray.Add(address2)
                        If Not objQBRecordRet.BillAddress.Addr3 Is Nothing Then Dim address3 As String = objQBRecordRet.BillAddress.Addr3.GetValue : addressArray.Add(address3)
                        If Not objQBRecordRet.BillAddress.Addr4 Is Nothing Then Dim address4 As String = objQBRecordRet.BillAddress.Addr4.GetValue : addressArray.Add(address4)
                        Dim address5 As String
                        If objQBRecordRet.BillAddress.City Is Nothing Then
                            address5 = ""
                        Else : address5 = objQBRecordRet.BillAddress.City.GetValue
                        End If
                        Dim address6 As String
                        If objQBRecordRet.BillAddress.State Is Nothing Then
                            address6 = ""
                        Else : address6 = objQBRecordRet.BillAddress.State.GetValue
                        End If
                        Dim address7 As String
                        If objQBRecordRet.BillAddress.PostalCode Is Nothing Then
                            address7 = ""
                        Else : address7 = objQBRecordRet.BillAddress.PostalCode.GetValue
                        End If
                        Dim fullLastLine As String = address5 & ", " & address6 & " " & address7
                        addressArray.Add(fullLastLine)
                        If Not objQBRecordRet.BillAddress.Country Is Nothing Then Dim address8 As String = objQBRecordRet.BillAddress.Country.GetValue() : addressArray.Add(address8)
                    End If

                    ' Items
                    Dim itemName As New ArrayList
                    Dim itemDescription As New ArrayList
                    Dim itemRate As New ArrayList
                    Dim itemQuantity As New ArrayList
                    Dim itemAmount As New ArrayList
                    Dim itemMarkup As New ArrayList
                    Dim itemTotal As New ArrayList

                    For i = 0 To objQBRecordRet.OREstimateLineRetList.Count - 1 Step 1
                        Dim orQBRecordRet As QBFC5Lib.IOREstimateLineRet = objQBRecordRet.OREstimateLineRetList.GetAt(i)
                        If Not orQBRecordRet Is Nothing Then
                            If orQBRecordRet.EstimateLineRet.ItemRef Is Nothing Then
                                itemName.Add("")
                            Else : itemName.Add(orQBRecordRet.EstimateLineRet.ItemRef.FullName.GetValue)
                            End If
                            If orQBRecordRet.EstimateLineRet.Desc Is Nothing Then
                                itemDescription.Add("")
                            Else : itemDescription.Add(orQBRecordRet.EstimateLineRet.Desc.GetValue)
                            End If

                            ' Calculate the amount
                            Dim qty As Double
                            Dim rate As Double
                            Dim markup As Double
                            ' A missing quantity counts as 1 in the computed total but shows as an
                            ' empty quantity column.
                            If orQBRecordRet.EstimateLineRet.Quantity Is Nothing Then
                                qty = 1
                                itemQuantity.Add("")
                            Else : qty = orQBRecordRet.EstimateLineRet.Quantity.GetValue : itemQuantity.Add(orQBRecordRet.EstimateLineRet.Quantity.GetAsString)
                            End If

                            ' A missing rate counts as 0, so such a line's computed total is just
                            ' its markup.
                            If orQBRecordRet.EstimateLineRet.ORRate Is Nothing Then
                                rate = 0.0
                                itemRate.Add("")
                            Else : rate = orQBRecordRet.EstimateLineRet.ORRate.Rate.GetValue : itemRate.Add(FormatCurrency(orQBRecordRet.EstimateLineRet.ORRate.Rate.GetAsString))
                            End If

                            If orQBRecordRet.EstimateLineRet.Amount Is Nothing Then
                                itemAmount.Add("")
                            Else : itemAmount.Add(FormatCurrency(orQBRecordRet.EstimateLineRet.Amount.GetAsString))
                            End If

                            ' The markup is read from MarkupRate, formatted as currency for its
                            ' column, and added as a flat amount to the line total below.
                            If orQBRecordRet.EstimateLineRet.ORMarkupRate Is Nothing Then
                                markup = 0.0
                                itemMarkup.Add("")
                            Else : markup = orQBRecordRet.EstimateLineRet.ORMarkupRate.MarkupRate.GetValue : itemMarkup.Add(FormatCurrency(orQBRecordRet.EstimateLineRet.ORMarkupRate.MarkupRate.GetAsString))
                            End If

                            ' The markup is added once per line, not once per unit. A missing rate
                            ' or markup counts as 0. Example: quantity 3, rate 25.00 and markup
                            ' 5.00 give 80.00. qty is a Double, so a fractional quantity such as
                            ' 2.5 is multiplied as it is.
                            Dim lineTotal As Double = qty * rate + markup
                            itemTotal.Add(FormatCurrency(lineTotal.ToString))
                        End If
                    Next

                    ' Subtotal, Sales Tax, and total amount.
                    Dim subtotalStr As String = FormatCurrency(objQBRecordRet.Subtotal.GetAsString)
                    ' Unlike the invoice-style branches, the estimate reads Subtotal,
                    ' SalesTaxTotal and TotalAmount as stored strings and only formats them.
                    Dim salesTaxStr As String = FormatCurrency(objQBRecordRet.SalesTaxTotal.GetAsString)
                    Dim totalAmountStr As String = FormatCurrency(objQBRecordRet.TotalAmount.GetAsString)

                    ' Estimate Number
                    Dim estimateNumber As String
                    ' The estimate number falls back to an empty string, the same rule the other
                    ' branches apply to RefNumber.
                    If objQBRecordRet.RefNumber Is Nothing Then
                        estimateNumber = ""
                    Else : estimateNumber = objQBRecordRet.RefNumber.GetValue
                    End If

                    Dim estimateDate As DateTime = objQBRecordRet.TxnDate.GetValue

                    ' File construction
                    Dim objConstruction As New ConstructRecordFile
                    ' ConstructEstimateFile receives quantity, amount and rate in that order,
                    ' unlike the rate, quantity, amount order of the other builders, followed by
                    ' the markup and computed total columns.
                    objConstruction.ConstructEstimateFile( _
                    estimateNumber, _
                    estimateDate.ToShortDateString, _
                    addressArray, _
                    itemName, _
                    itemDescription, _
                    itemQuantity, _
                    itemAmount, _
                    itemRate, _
                    itemMarkup, _
                    itemTotal, _
                    subtotalStr, _
                    salesTaxStr, _
                    totalAmountStr)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                End If

            ElseIf enmQBRecordType = QBRecordType.SalesReceipt Then
                ' Sales receipts follow the invoice layout: bill address, five line columns and a
                ' total computed from subtotal plus tax.
                Dim objQBRequest As QBFC5Lib.ISalesReceiptQuery = objRequestMsgSet.AppendSalesReceiptQueryRq
                objQBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)
                ' As in the other branches, the owner ID limits any returned DataExt fields to
                ' those written under STR_GUID.
                objQBRequest.OwnerIDList.Add(STR_GUID)
                objQBRequest.IncludeLineItems.SetValue(True)
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objRequestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If objQBResponse.StatusCode = 500 Then
                    ' Not Found.
                ElseIf objQBResponse.StatusCode = 3260 Then
                    ' Do nothing.
                ElseIf objQBResponse.StatusCode = 0 Then
                    ' Get each property of this sales receipt.
                    Dim objQBRecordRetList As QBFC5Lib.ISalesReceiptRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.ISalesReceiptRet = objQBRecordRetList.GetAt(0)

                    ' Sales Number
                    Dim sFieldNumber As String
                    If Not objQBRecordRet.RefNumber Is Nothing Then sFieldNumber = objQBRecordRet.RefNumber.GetValue Else sFieldNumber = ""
                    ' Date
                    Dim sFieldgDate As DateTime
                    If Not objQBRecordRet.TxnDate Is Nothing Then sFieldgDate = objQBRecordRet.TxnDate.GetValue
                    ' Bill Address
                    Dim addressArray As New ArrayList
                    If Not objQBRecordRet.BillAddress Is Nothing Then
                        If Not objQBRecordRet.BillAddress.Addr1 Is Nothing Then Dim address1 As String = objQBRecordRet.BillAddress.Addr1.GetValue : addressArray.Add(address1)
                        If Not objQBRecordRet.BillAddress.Addr2 Is Nothing Then Dim address2 As String = objQBRecordRet.BillAddress.Addr2.GetValue : addressArray.Add(address2)
                        If Not objQBRecordRet.BillAddress.Addr3 Is Nothing Then Dim address3 As String = objQBRecordRet.BillAddress.Addr3.GetValue : addressArray.Add(address3)
                        If Not objQBRecordRet.BillAddress.Addr4 Is Nothing Then Dim address4 As String = objQBRecordRet.BillAddress.Addr4.GetValue : addressArray.Add(address4)
                        Dim address5 As String
                        If objQBRecordRet.BillAddress.City Is Nothing Then
                            address5 = ""
                        Else : address5 = objQBRecordRet.BillAddress.City.GetValue
                        End If
                        Dim address6 As String
                        If objQBRecordRet.BillAddress.State Is Nothing Then
                            address6 = ""
                        Else : address6 = objQBRecordRet.BillAddress.State.GetValue
                        End If
                        Dim address7 As String
                        If objQBRecordRet.BillAddress.PostalCode Is Nothing Then
                            address7 = ""
                        Else : address7 = objQBRecordRet.BillAddress.PostalCode.GetValue
                        End If
                        Dim fullLastLine As String = address5 & ", " & address6 & " " & address7
                        addressArray.Add(fullLastLine)
                        If Not objQBRecordRet.BillAddress.Country Is Nothing Then Dim address8 As String = objQBRecordRet.BillAddress.Country.GetValue() : addressArray.Add(address8)
                    End If

                    ' List of Items in Sales
                    Dim itemName As New ArrayList
                    Dim itemDescription As New ArrayList
                    Dim itemRate As New ArrayList
                    Dim itemQuantity As New ArrayList
                    Dim itemAmount As New ArrayList
                    For i = 0 To objQBRecordRet.ORSalesReceiptLineRetList.Count - 1 Step 1
                        Dim orQBRecordRet As QBFC5Lib.IORSalesReceiptLineRet = objQBRecordRet.ORSalesReceiptLineRetList.GetAt(i)
                        If Not orQBRecordRet Is Nothing Then
                            If orQBRecordRet.SalesReceiptLineRet.ItemRef Is Nothing Then
                                itemName.Add("")
                            Else : itemName.Add(orQBRecordRet.SalesReceiptLineRet.ItemRef.FullName.GetValue)
                            End If
                            If orQBRecordRet.SalesReceiptLineRet.Desc Is Nothing Then
                                itemDescription.Add("")
                            Else : itemDescription.Add(orQBRecordRet.SalesReceiptLineRet.Desc.GetValue)
                            End If
                            If orQBRecordRet.SalesReceiptLineRet.ORRate Is Nothing Then
                                itemRate.Add("")
                            Else : itemRate.Add(FormatCurrency(orQBRecordRet.SalesReceiptLineRet.ORRate.Rate.GetAsString))
                            End If
                            If orQBRecordRet.SalesReceiptLineRet.Quantity Is Nothing Then
                                itemQuantity.Add("")
                            Else : itemQuantity.Add(orQBRecordRet.SalesReceiptLineRet.Quantity.GetAsString)
                            End If
                            If orQBRecordRet.SalesReceiptLineRet.Amount Is Nothing Then
                                itemAmount.Add("")
                            Else : itemAmount.Add(FormatCurrency(orQBRecordRet.SalesReceiptLineRet.Amount.GetAsString))
                            End If
                        End If
                    Next

                    ' Subtotal
                    Dim subtotal As Double = objQBRecordRet.Subtotal.GetValue
                    ' Sales tax
                    Dim salesTax As Double = objQBRecordRet.SalesTaxTotal.GetValue
                    ' Total amount
                    Dim totalAmount As Double = subtotal + salesTax

                    Dim strSubtotal As String = FormatCurrency(subtotal.ToString)
                    Dim strSalesTax As String = FormatCurrency(salesTax.ToString)
                    Dim strTotal As String = FormatCurrency(totalAmount.ToString)

                    ' File construction
                    Dim objConstruction As New ConstructRecordFile
                    ' ConstructSalesReceiptFile takes the same argument order as the invoice
                    ' builder.
                    objConstruction.ConstructSalesReceiptFile( _
                    sFieldNumber, _
                    sFieldgDate.ToShortDateString, _
                    addressArray, _
                    itemName, _
                    itemDescription, _
                    itemRate, _
                    itemQuantity, _
                    itemAmount, _
                    strSubtotal, _
                    strSalesTax, _
                    strTotal)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                End If

            ElseIf enmQBRecordType = QBRecordType.CreditMemo Then
                ' Credit memos use the same layout and totals as sales receipts and are passed to
                ' ConstructCreditMemoFile.
                Dim objQBRequest As QBFC5Lib.ICreditMemoQuery = objRequestMsgSet.AppendCreditMemoQueryRq
                objQBRequest.ORTxnQuery.TxnIDList.Add(strTxnListID)
                ' Set owner's identify code
                objQBRequest.OwnerIDList.Add(STR_GUID)
                objQBRequest.IncludeLineItems.SetValue(True)
                Dim objQBResponseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objRequestMsgSet)
                Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseMsgSet.ResponseList.GetAt(0)
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False

                If objQBResponse.StatusCode = 500 Then
                    ' Not Found.
                ElseIf objQBResponse.StatusCode = 3260 Then
                    ' Do nothing.
                ElseIf objQBResponse.StatusCode = 0 Then
                    ' Get each property of this credit memo.
                    Dim objQBRecordRetList As QBFC5Lib.ICreditMemoRetList = objQBResponse.Detail
                    Dim objQBRecordRet As QBFC5Lib.ICreditMemoRet = objQBRecordRetList.GetAt(0)

                    ' Sales Number
                    Dim sFieldNumber As String
                    If Not objQBRecordRet.RefNumber Is Nothing Then sFieldNumber = objQBRecordRet.RefNumber.GetValue Else sFieldNumber = ""
                    ' Date
                    Dim sFieldgDate As DateTime
                    If Not objQBRecordRet.TxnDate Is Nothing Then sFieldgDate = objQBRecordRet.TxnDate.GetValue
                    ' Bill Address
                    Dim addressArray As New ArrayList
                    If Not objQBRecordRet.BillAddress Is Nothing Then
                        If Not objQBRecordRet.BillAddress.Addr1 Is Nothing Then Dim address1 As String = objQBRecordRet.BillAddress.Addr1.GetValue : addressArray.Add(address1)
                        If Not objQBRecordRet.BillAddress.Addr2 Is Nothing Then Dim address2 As String = objQBRecordRet.BillAddress.Addr2.GetValue : addressArray.Add(address2)
                        If Not objQBRecordRet.BillAddress.Addr3 Is Nothing Then Dim address3 As String = objQBRecordRet.BillAddress.Addr3.GetValue : addressArray.Add(address3)
                        If Not objQBRecordRet.BillAddress.Addr4 Is Nothing Then Dim address4 As String = objQBRecordRet.BillAddress.Addr4.GetValue : addressArray.Add(address4)
                        Dim address5 As String
                        If objQBRecordRet.BillAddress.City Is Nothing Then
                            address5 = ""
                        Else : address5 = objQBRecordRet.BillAddress.City.GetValue
                        End If
                        Dim address6 As String
                        If objQBRecordRet.BillAddress.State Is Nothing Then
                            address6 = ""
                        Else : address6 = objQBRecordRet.BillAddress.State.GetValue
                        End If
                        Dim address7 As String
                        If objQBRecordRet.BillAddress.PostalCode Is Nothing Then
                            address7 = ""
                        Else : address7 = objQBRecordRet.BillAddress.PostalCode.GetValue
                        End If
                        Dim fullLastLine As String = address5 & ", " & address6 & " " & address7
                        addressArray.Add(fullLastLine)
                        If Not objQBRecordRet.BillAddress.Country Is Nothing Then Dim address8 As String = objQBRecordRet.BillAddress.Country.GetValue() : addressArray.Add(address8)
                    End If

                    ' List of Items in Credit Memo
                    Dim itemName As New ArrayList
                    Dim itemDescription As New ArrayList
                    Dim itemRate As New ArrayList
                    Dim itemQuantity As New ArrayList
                    Dim itemAmount As New ArrayList
                    For i = 0 To objQBRecordRet.ORCreditMemoLineRetList.Count - 1 Step 1
                        Dim orQBRecordRet As QBFC5Lib.IORCreditMemoLineRet = objQBRecordRet.ORCreditMemoLineRetList.GetAt(i)
                        If Not orQBRecordRet Is Nothing Then
                            If orQBRecordRet.CreditMemoLineRet.ItemRef Is Nothing Then
                                itemName.Add("")
                            Else : itemName.Add(orQBRecordRet.CreditMemoLineRet.ItemRef.FullName.GetValue)
                            End If
                            If orQBRecordRet.CreditMemoLineRet.Desc Is Nothing Then
                                itemDescription.Add("")
                            Else : itemDescription.Add(orQBRecordRet.CreditMemoLineRet.Desc.GetValue)
                            End If
                            If orQBRecordRet.CreditMemoLineRet.ORRate Is Nothing Then
                                itemRate.Add("")
                            Else : itemRate.Add(FormatCurrency(orQBRecordRet.CreditMemoLineRet.ORRate.Rate.GetAsString))
                            End If
                            If orQBRecordRet.CreditMemoLineRet.Quantity Is Nothing Then
                                itemQuantity.Add("")
                            Else : itemQuantity.Add(orQBRecordRet.CreditMemoLineRet.Quantity.GetAsString)
                            End If
                            If orQBRecordRet.CreditMemoLineRet.Amount Is Nothing Then
                                itemAmount.Add("")
                            Else : itemAmount.Add(FormatCurrency(orQBRecordRet.CreditMemoLineRet.Amount.GetAsString))
                            End If
                        End If
                    Next

                    ' Subtotal
                    Dim subtotal As Double = objQBRecordRet.Subtotal.GetValue
                    ' Sales tax
                    Dim salesTax As Double = objQBRecordRet.SalesTaxTotal.GetValue
                    ' Total amount
                    Dim totalAmount As Double = subtotal + salesTax

                    Dim strSubtotal As String = FormatCurrency(subtotal.ToString)
                    Dim strSalesTax As String = FormatCurrency(salesTax.ToString)
                    Dim strTotal As String = FormatCurrency(totalAmount.ToString)

                    ' File construction
                    Dim objConstruction As New ConstructRecordFile
                    ' The credit memo builder gets the same eleven arguments, in the same order,
                    ' as the invoice and sales receipt builders.
                    objConstruction.ConstructCreditMemoFile( _
                    sFieldNumber, _
                    sFieldgDate.ToShortDateString, _
                    addressArray, _
                    itemName, _
                    itemDescription, _
                    itemRate, _
                    itemQuantity, _
                    itemAmount, _
                    strSubtotal, _
                    strSalesTax, _
                    strTotal)
                Else
                    ShowSmallNoticeWindow("Unexpected error has occurred. (" & _
                    objQBResponse.StatusCode.ToString & ")")
                End If

            End If

        Catch ex As Exception
            ' The session cleanup is the same as in the search method, and the notice codes here
            ' are QWH-221 to QWH-223.
            If bolConnectionOpen = True Then
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False
            End If
            If ex.Message.StartsWith("A modal dialog") Then
                ShowNoticeWindow("QuickBooks modal window is opened:" & vbCrLf & _
                 "Please close the modal window, and try again.", "Warning [QWH-222]")
            ElseIf ex.Message.StartsWith("If the QuickBooks company data file is not open") Then
                ShowNoticeWindow("QuickBooks file is not opened:" & vbCrLf & _
                 "Please close QuickBooks and SourceLink completely, and start again.", "Warning [QWH-223]")
            Else
                ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [QWH-221]")
            End If
        End Try

    End Sub

    ' This function searches the root customer name of the current record.
    Friend Sub SearchRootCustomer(ByVal strRootCustomerFullName As String, ByVal objQBRecordItem As QBRecordItem)
        ' Set up the customer query request
        Dim objQBSession As QBFC5Lib.QBSessionManager = Nothing
        ' Looks the customer up by full name rather than ListID. On success the name and ListID of
        ' the first match are written into the QBRecordItem passed in, which is the method's only
        ' output.
        Try
            objQBSession = New QBFC5Lib.QBSessionManagerClass
            objQBSession.OpenConnection("", STR_APP_NAME)
            objQBSession.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)
            bolConnectionOpen = True
            Dim requestMsgSet As IMsgSetRequest = objQBSession.CreateMsgSetRequest("US", 3, 0)
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop
            Dim customerQueryRq As QBFC5Lib.ICustomerQuery = requestMsgSet.AppendCustomerQueryRq
            ' FullNameList selects by the complete name as QuickBooks stores it, so the caller
            ' must pass that full name rather than a ListID.
            customerQueryRq.ORCustomerListQuery.FullNameList.Add(strRootCustomerFullName)

            ' Set owner's identify code
            customerQueryRq.OwnerIDList.Add(STR_GUID)

            Dim responseMsgSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
            Dim oQBResponse As QBFC5Lib.IResponse = responseMsgSet.ResponseList.GetAt(0)
            objQBSession.EndSession()
            objQBSession.CloseConnection()
            bolConnectionOpen = False

            ' Any non-zero status, a missing customer included, leaves the item unchanged and
            ' shows notice QWH-214.
            If oQBResponse.StatusCode = 0 Then
                ' Retreive current record data
                Dim objCustomerRetList As QBFC5Lib.ICustomerRetList = oQBResponse.Detail
                Dim objCustomerRet As QBFC5Lib.ICustomerRet = objCustomerRetList.GetAt(0)
                ' Only the name and ListID are copied; the rest of the customer record is
                ' discarded.
                objQBRecordItem.SetRootEntityName(objCustomerRet.FullName.GetValue)
                objQBRecordItem.SetRootEntityListID(objCustomerRet.ListID.GetValue)
            Else
                ShowNoticeWindow("Unable to read the root customer data. (" & oQBResponse.StatusCode.ToString & ")", "Warning [QWH-214]")
            End If

        Catch ex As Exception
            If bolConnectionOpen = True Then
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False
            End If
            If ex.Message.StartsWith("A modal dialog") Then
                ShowNoticeWindow("QuickBooks modal window is opened:" & vbCrLf & _
                 "Please close the modal window, and try again.", "Warning [QWH-212]")
            ElseIf ex.Message.StartsWith("If the QuickBooks company data file is not open") Then
                ShowNoticeWindow("QuickBooks file is not opened:" & vbCrLf & _
                 "Please close QuickBooks and SourceLink completely, and start again.", "Warning [QWH-213]")
            Else
                ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [QWH-211]")
            End If
        End Try

    End Sub

#End Region

#Region " Customer Query [3.0.1.3] "

    ' This function searches the valid link DataExt and stores the links to the list.
    Private Sub ReadLinkedFiles(ByVal qbDataExtRetList As QBFC5Lib.IDataExtRetList, ByVal lstNewList As ListOfLinkedItems)
        ' A Nothing list and an empty list both leave lstNewList untouched, including its maximum
        ' link number.
        If qbDataExtRetList Is Nothing Then
            ' If there is no DataExt, do nothing.
        ElseIf qbDataExtRetList.Count = 0 Then
            ' If there is no DataExt, do nothing.
        Else
            ' Start to search for the valid DataEx
            For i = 0 To 9 Step 1
                ' For each slot name in order, the inner loop scans every returned DataExt for
                ' that name. The Exit For below ends only this inner scan, and the outer loop
                ' moves on to the next slot name. A slot name with no DataExt is skipped, so a gap
                ' does not stop the reading.
                For j = 0 To qbDataExtRetList.Count - 1 Step 1
                    Dim dataExtRet As QBFC5Lib.IDataExtRet = qbDataExtRetList.GetAt(j)
                    Dim linkPath As String = ""
                    ' linkPath is reset to an empty string for each DataExt because SearchDataExt
                    ' assigns it only on a match.
                    Dim areYoo As Boolean = SearchDataExt(dataExtRet, STR_DATAEXT_NAME_LINE(i), linkPath)
                    If areYoo = True Then
                        ' Analyze the string.
                        Dim arrLink() As String = linkPath.Split("|"c)
                        ' A valid value splits into exactly three fields. Example:
                        ' E|2|X:\Files\a.pdf gives E, 2 and the path, and N|4| gives N, 4 and an
                        ' empty third field. A value with more or fewer bars shows a notice, and
                        ' that slot is skipped.
                        If arrLink.Length = 3 Then
                            ' The link is constructed correctly.
                            If i = 0 And arrLink(0).Equals(STR_DUMMY_PREFIX) Then
                                MsgBox("Damaged file link has been found. " & _
                                "SourceLink will reset the link." & vbNewLine & vbNewLine & _
                                "Please contact Exampleco Tech Support for more information." _
                                , MsgBoxStyle.Critical, STR_APP_NAME)
                                ' Val reads the leading number of the count field and CInt
                                ' converts it, so 4 becomes 4 and non-numeric text becomes 0. The
                                ' reading then stops with no links added.
                                lstNewList.SetMaxLinkNumber(CInt(Val(arrLink(1))))
                                Exit Sub
                            ElseIf i = 0 And arrLink(0).Equals(STR_NOLINK_PREFIX) Then
                                ' An N in the first slot means the record's links were cleared.
                                ' Only its kept maximum is restored, so a later save still
                                ' modifies the slots that exist.
                                lstNewList.SetMaxLinkNumber(CInt(Val(arrLink(1))))
                                ' It is a non-link, so stop searching.
                                Exit Sub
                            Else
                                ' Every valid slot sets the maximum from its count field. All
                                ' slots written by one save carry the same count, so the last one
                                ' read leaves the same value.
                                lstNewList.SetMaxLinkNumber(CInt(Val(arrLink(1))))
                                ' Add to the linked file listview.
                                Dim strPath As String = arrLink(2)
                                ' A trailing backslash marks a folder link, and any other path is
                                ' added as a file link. Example: X:\Files\ is a folder and
                                ' X:\Files\a.pdf is a file.
                                If strPath.EndsWith("\") = True Then
                                    lstNewList.AddFolderLink(strPath)
                                Else
                                    lstNewList.AddFileLink(strPath)
                                End If
                                ' E ends the reading after its path has been added. C continues
                                ' with the next slot name.
                                If arrLink(0).Equals(STR_END_PREFIX) Then
                                    ' It is End of File so stop searching.
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' A malformed value shows a notice but does not stop the reading. The
                            ' Exit For that follows still moves on to the next slot name.
                            ShowSmallNoticeWindow("Error: Links are not saved properly.")
                        End If
                        ' Stop searching for the other remaining DataExt files if a valid DataExt is found.
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ' This function searches a DataEx by its name. False is return if it is not found.
    Private Function SearchDataExt(ByVal qbDataExtRet As QBFC5Lib.IDataExtRet, _
    ByVal strDataExtName As String, _
    ByRef strReturnPath As String) As Boolean
        ' Returns True and copies DataExtValue into strReturnPath when the DataExt's name equals
        ' strDataExtName. Otherwise it returns False and leaves strReturnPath as it was. output
        ' stays True while searching, which is why the result is its negation. The While loop runs
        ' at most INT_MAX_NUM times and stops after the first match.
        Dim output As Boolean
        Dim intCounter As Integer = 0
        output = True
        While (output = True And intCounter < INT_MAX_NUM)
            ' String.Equals is an ordinal, case-sensitive comparison, so LinkedFile01 and
            ' linkedfile01 count as different names.
            If qbDataExtRet.DataExtName.GetValue.Equals(strDataExtName) Then
                strReturnPath = qbDataExtRet.DataExtValue.GetValue
                output = False
            End If
            intCounter += 1
        End While
        ' After a match output is False, so Not output returns True.
        Return Not output
    End Function

    ' This function will check whether this MyNote exists.
    Private Sub CheckMyNoteDirectory(ByVal objListRecord As QBRecordAndItsList)
        ' Sets the record's MyNote flag from the disk and makes sure the MyNote directory exists.
        ' The file path is formed by plain concatenation, so strNewMyNotePath must end with a
        ' directory separator for the file to be found.
        If Directory.Exists(Callback.strNewMyNotePath) = True Then
            ' Empty and failed search results never have a MyNote file, so the file system is not
            ' checked for them.
            If objListRecord.GetQBRecordItem.GetQBRecordMode = QBRecordType._Empty_ Or _
            objListRecord.GetQBRecordItem.GetQBRecordMode = QBRecordType._NotFound_ Or _
            objListRecord.GetQBRecordItem.GetQBRecordMode = QBRecordType._UnexpectedError_ Or _
            objListRecord.GetQBRecordItem.GetQBRecordMode = QBRecordType._InsufficientPermission_ Then
                objListRecord.GetQBRecordItem.SetBolMyNote(False)
            Else
                ' Check whether the MyNoteFile exists
                If File.Exists(Callback.strNewMyNotePath & objListRecord.GetQBRecordItem.GetMyNoteFileName) Then
                    ' The file name comes from the record item itself, so a found record is marked
                    ' only when a file with that exact name sits directly in the directory.
                    objListRecord.GetQBRecordItem.SetBolMyNote(True)
                Else : objListRecord.GetQBRecordItem.SetBolMyNote(False)
                End If
            End If
        Else
            ' When the directory is missing the flag is False for every mode, since a new
            ' directory holds no notes. The directory is then created and hidden.
            objListRecord.GetQBRecordItem.SetBolMyNote(False)

            ' To create a local directory for MyNote file and set its attribute to hidden.
            Dim objNewMyNoteDirectoryInfo As DirectoryInfo = Directory.CreateDirectory(Callback.strNewMyNotePath)
            ' Adding FileAttributes.Hidden to the current attributes sets the hidden bit, and
            ' assigning Attributes writes the change to disk.
            objNewMyNoteDirectoryInfo.Attributes = objNewMyNoteDirectoryInfo.Attributes + FileAttributes.Hidden
        End If
    End Sub

#End Region

#Region " Notice Windows [3.0.1.3] "

    ' This function shows the Small Message Window
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)
        ' The notice windows differ only in form class and caption. Each is shown with ShowDialog,
        ' which blocks the caller until the user closes it, so any work after a notice waits on
        ' the user. TopMost keeps the notice above other windows.
        Dim objNotice As New FrmSmallNotice
        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen
        objNotice.Label.Text = strMessage
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False
        objNotice.ShowDialog()
    End Sub

    ' This function shows the large Message window
    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String)
        ' The large variant uses FrmLargeNotice with the same window settings and the fixed
        ' caption Warning.
        Dim objNotice As New FrmLargeNotice
        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen
        objNotice.Label.Text = strMessage
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False
        objNotice.ShowDialog()
    End Sub

    ' This function shows the warning message window.
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        ' This overload always uses the caption Warning.
        Dim objNotice As New FrmNotice
        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen
        objNotice.Label.Text = strMessage
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False
        objNotice.ShowDialog()
    End Sub

    ' This function shows the warning message.
    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strCaption As String)
        ' Callers pass codes such as Warning [QWH-201] as the caption, so the caption shows which
        ' method and which case raised the notice.
        Dim objNotice As New FrmNotice
        objNotice.Text = strCaption
        objNotice.TopMost = True
        objNotice.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen
        objNotice.Label.Text = strMessage
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False
        objNotice.ShowDialog()
    End Sub

    ' This function shows the error code 3170 windows.
    Friend Sub Show31070ErrorWindow(ByVal strMessage As String)
        ' The message goes into lbl_Msg rather than Label, the member the other notice forms use.
        Dim objNotice As New Frm3170ErrorNotice
        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen
        objNotice.lbl_Msg.Text = strMessage
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False
        objNotice.ShowDialog()
    End Sub

#End Region

#Region " Modify/Add the DataExt [3.0.3.8] "

    ' This function saves all addresses into QuickBooks.
    Friend Function SaveLinkedFiles(ByVal objGeminiConfig As GeminiConfig, _
    ByVal objQBRecordItem As QBRecordItem, _
    ByVal objListOfLinkedFile As ListOfLinkedItems) As ResultType
        ' Save links into QuickBooks.
        Dim objQBSession As QBFC5Lib.QBSessionManager = Nothing
        ' bolIsTrouble here plays the part that bolConnectionOpen plays elsewhere. It is set True
        ' before the session is created and cleared after the session is closed, so the Catch ends
        ' the session for failures in between.
        Dim bolIsTrouble As Boolean = False
        Try
            ' Note if you avoid the reading record for TimeModified, 3260 error will be occurred.

            ' To modify the file path if necessary.
            If objGeminiConfig.EnableTurboFolder = True And _
            objGeminiConfig.EnableTurboFolderMapping = True Then
                ' Mapping runs before the session opens and rewrites the caller's list in place
                ' through ModifyItemLink. The mapped paths stay in the list even if the save fails
                ' later.
                For i = 0 To objListOfLinkedFile.GetNumberofFiles - 1 Step 1

                    ' If the path fits the mapping root, then it will be replaced with the Turbo root.
                    Dim strLink As String = objListOfLinkedFile.GetFullPath(i)
                    ' StartsWith is case-sensitive, so the mapping root must match the case of the
                    ' stored path. Example: with mapping root P:\Jobs\ and turbo root T:\Jobs\,
                    ' P:\Jobs\plan.pdf becomes T:\Jobs\plan.pdf.
                    If strLink.StartsWith(objGeminiConfig.RootOfTurboFolderMapping) Then
                        strLink = objGeminiConfig.RootOfTurboFolder & strLink.Substring(objGeminiConfig.RootOfTurboFolderMapping.Length)
                        Call objListOfLinkedFile.ModifyItemLink(strLink, i)
                    End If
                Next
            End If

            ' Initialize connection with QuickBooks.
            bolIsTrouble = True
            ' From this point a failure ends the session in the Catch, because bolIsTrouble is
            ' already True.
            objQBSession = New QBFC5Lib.QBSessionManagerClass
            objQBSession.OpenConnection("", STR_APP_NAME)
            objQBSession.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)

            Dim requestMsgSet As IMsgSetRequest = _
              objQBSession.CreateMsgSetRequest("US", 3, 0)

            ' Build the request
            ' Set field values for ModifyRq
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            ' GetIsThereDataExt decides between the two layouts. A record that already has DataExt
            ' gets modify requests for the slots it has and add requests beyond them. A record
            ' without DataExt gets add requests only.
            If objQBRecordItem.GetIsThereDataExt Then
                ' Existing Link Function:
                ' =======================

                ' Get both current number of DataExt and saved max number of DataExt to be recorded in 
                ' the end of DataExt.
                Dim intMaxLink As Integer = objListOfLinkedFile.GetMaxLinkNumber
                ' The count written into each slot is the larger of the previous maximum and the
                ' current number of files, so it never shrinks. Example: maximum 4 and 2 files
                ' write C|4|first and E|4|second. Slots three and four keep their old values but
                ' are never read past the E.
                Dim intNumberOfLink As Integer = objListOfLinkedFile.GetNumberofFiles
                If intMaxLink > intNumberOfLink Then
                    intNumberOfLink = intMaxLink
                End If

                ' Construct DataExt, and then append data to the QBRequest.
                If objListOfLinkedFile.GetNumberofFiles = 0 Then
                    ' An empty list writes N with the kept maximum into the first slot only, and
                    ' the other slots stay as they are. Example: maximum 3 gives N|3|.
                    Dim objDataExtMod As QBFC5Lib.IDataExtMod = requestMsgSet.AppendDataExtModRq
                    objDataExtMod.OwnerID.SetValue(STR_GUID)
                    objDataExtMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(0))
                    Dim strFinalLink As String = STR_NOLINK_PREFIX & "|" & intNumberOfLink.ToString & "|"
                    objDataExtMod.DataExtValue.SetValue(strFinalLink)
                    Call AppendDataExtMod(objDataExtMod, objQBRecordItem)
                Else
                    ' Modify/Add DataExt.
                    For i = 0 To objListOfLinkedFile.GetNumberofFiles - 1 Step 1
                        ' Slots below the previous maximum already exist and are modified; higher
                        ' slots are added. Example: maximum 2 and 4 files modify slots one and two
                        ' and add slots three and four, all with count 4.
                        If i < intMaxLink Then
                            Dim objDataExtMod As QBFC5Lib.IDataExtMod = requestMsgSet.AppendDataExtModRq
                            objDataExtMod.OwnerID.SetValue(STR_GUID)
                            ' Slot names come from STR_DATAEXT_NAME_LINE, which has ten entries,
                            ' so at most ten files can be saved. An eleventh index throws and is
                            ' handled by the Catch.
                            objDataExtMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(i))
                            Dim strFinalLink As String
                            ' The last file gets E so the reader stops there; earlier files get C.
                            If i = objListOfLinkedFile.GetNumberofFiles - 1 Then
                                strFinalLink = STR_END_PREFIX & "|" & intNumberOfLink.ToString & "|" & objListOfLinkedFile.GetFullPath(i)
                            Else
                                strFinalLink = STR_CONTINUE_PREFIX & "|" & intNumberOfLink.ToString & "|" & objListOfLinkedFile.GetFullPath(i)
                            End If
                            objDataExtMod.DataExtValue.SetValue(strFinalLink)
                            Call AppendDataExtMod(objDataExtMod, objQBRecordItem)
                        Else
                            ' Add requests carry the same owner ID, slot name and value layout as
                            ' modify requests; only the request type and the target setter differ.
                            Dim objDataExtAdd As QBFC5Lib.IDataExtAdd = requestMsgSet.AppendDataExtAddRq
                            objDataExtAdd.OwnerID.SetValue(STR_GUID)
                            objDataExtAdd.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(i))
                            Dim strFinalLink As String
                            If i = objListOfLinkedFile.GetNumberofFiles - 1 Then
                                strFinalLink = STR_END_PREFIX & "|" & intNumberOfLink.ToString & "|" & objListOfLinkedFile.GetFullPath(i)
                            Else
                                strFinalLink = STR_CONTINUE_PREFIX & "|" & intNumberOfLink.ToString & "|" & objListOfLinkedFile.GetFullPath(i)
                            End If
                            objDataExtAdd.DataExtValue.SetValue(strFinalLink)
                            Call AppendDataExtAdd(objDataExtAdd, objQBRecordItem)
                        End If
                    Next
                End If
            Else
                ' First Time Linking a file
                ' =========================
                ' 1. Existing Path is an empty string.
                ' 2. There is no DataExt file.
                ' Add DataExt.
                For i = 0 To objListOfLinkedFile.GetNumberofFiles - 1 Step 1
                    ' On a first save every slot is added, and the count is simply the number of
                    ' files because there is no earlier maximum. With an empty list no request is
                    ' appended.
                    Dim objDataExtAdd As QBFC5Lib.IDataExtAdd = requestMsgSet.AppendDataExtAddRq
                    objDataExtAdd.OwnerID.SetValue(STR_GUID)
                    objDataExtAdd.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(i))
                    Dim strFinalLink As String
                    If i = objListOfLinkedFile.GetNumberofFiles - 1 Then
                        strFinalLink = STR_END_PREFIX & "|" & objListOfLinkedFile.GetNumberofFiles.ToString & "|" & objListOfLinkedFile.GetFullPath(i)
                    Else
                        strFinalLink = STR_CONTINUE_PREFIX & "|" & objListOfLinkedFile.GetNumberofFiles.ToString & "|" & objListOfLinkedFile.GetFullPath(i)
                    End If
                    objDataExtAdd.DataExtValue.SetValue(strFinalLink)
                    Call AppendDataExtAdd(objDataExtAdd, objQBRecordItem)
                Next
            End If

            ' ChangeTheBlockStatus is switched on only while DoRequests runs and switched off as
            ' soon as it returns.
            Callback.ChangeTheBlockStatus(True)
            ' All slot requests travel in one message set. With roeStop QuickBooks stops at the
            ' first failing request, and the response loop below reports that one.
            Dim objQBResponseSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
            Callback.ChangeTheBlockStatus(False)
            objQBSession.EndSession()
            objQBSession.CloseConnection()
            ' From here on the session is closed. The change flag is cleared only when no
            ' failing status is found below.
            bolIsTrouble = False

            ' Error message if status is not zero.
            If Not objQBResponseSet.ResponseList Is Nothing Then
                ' Reading through each reponse.
                For i = 0 To objQBResponseSet.ResponseList.Count - 1 Step 1
                    ' Responses are checked in order, and the first non-zero status decides the
                    ' result. The four listed codes map to their own ResultType values, and any
                    ' other code maps to ErrorCodeNoneZero after a notice.
                    Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseSet.ResponseList.GetAt(i)
                    If objQBResponse.StatusCode = 3120 Then
                        Return ResultType.ErrorCode3120
                    ElseIf objQBResponse.StatusCode = 3170 Then
                        Return ResultType.ErrorCode3170
                    ElseIf objQBResponse.StatusCode = 3175 Then
                        Return ResultType.ErrorCode3175
                    ElseIf objQBResponse.StatusCode = 3260 Then
                        Return ResultType.ErrorCode3260
                    ElseIf objQBResponse.StatusCode <> 0 Then
                        ShowSmallNoticeWindow("Error " & objQBResponse.StatusCode.ToString & _
                         " with " & i.ToString & " index return.")
                        Return ResultType.ErrorCodeNoneZero
                    End If
                Next
            End If

            ' Reset the change flag
            objListOfLinkedFile.SetEverChanged(False)

            ' NoError is returned only after every response showed status 0 and the change flag
            ' was cleared.
            Return ResultType.NoError

        Catch ex As Exception
            ' The Catch notices use codes FSLB-201 to FSLB-203, with no Warning prefix in the
            ' caption.
            If bolIsTrouble = True Then
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolIsTrouble = False
            End If
            If ex.Message.StartsWith("A modal dialog") Then
                ShowNoticeWindow("QuickBooks modal window is opened:" & vbCrLf & _
                 "Please close the modal window, and try again.", "[FSLB-202]")
            ElseIf ex.Message.StartsWith("If the QuickBooks company data file is not open") Then
                ShowNoticeWindow("QuickBooks file is not opened:" & vbCrLf & _
                 "Please close QuickBooks and SourceLink completely, and start again.", "[FSLB-203]")
            Else
                ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "[FSLB-201]")
            End If
        End Try

        ' Reached only through the Catch, since every path through the Try returns.
        Return ResultType._Unknown_

    End Function

    ' This function sends a message via DataExt to record then read to verify the ability of 
    ' this user. If the DataExt is not written or modified, the user does not have the ability to 
    ' modify the QuickBooks record.
    Friend Function CheckPermission(ByVal objGeminiConfig As GeminiConfig, _
    ByVal objQBRecordItem As QBRecordItem, _
    ByVal objListOfLinkedFile As ListOfLinkedItems) As ResultType

        ' Probes write access by writing a D value into the first slot and reading back the
        ' statuses. When SaveLinkedFiles follows, it overwrites that slot with a real value.
        Dim objQBSession As QBFC5Lib.QBSessionManager = Nothing
        Dim bolIsTrouble As Boolean = False
        Try
            ' Note if you avoid the reading record for TimeModified, 3260 error will be occurred.

            ' Initialize connection with QuickBooks.
            bolIsTrouble = True
            ' The session is opened exactly as in SaveLinkedFiles, with a 3.0 message set and
            ' roeStop.
            objQBSession = New QBFC5Lib.QBSessionManagerClass
            objQBSession.OpenConnection("", STR_APP_NAME)
            objQBSession.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)

            Dim requestMsgSet As IMsgSetRequest = _
              objQBSession.CreateMsgSetRequest("US", 3, 0)

            ' Build the request
            ' Set field values for ModifyRq
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            ' Existing Link Function:
            ' =======================

            If objQBRecordItem.GetIsThereDataExt Then
                ' An existing record gets a modify request on the first slot only; the other slots
                ' are not touched by the probe.
                Dim objDataExtMod As QBFC5Lib.IDataExtMod = requestMsgSet.AppendDataExtModRq
                objDataExtMod.OwnerID.SetValue(STR_GUID)
                objDataExtMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(0))
                ' An existing record keeps its maximum in the trial value, for example D|4| when
                ' the maximum is 4. The reader can still recover the maximum if the trial value is
                ' left behind.
                Dim strFinalLink As String = STR_DUMMY_PREFIX & "|" & objListOfLinkedFile.GetMaxLinkNumber.ToString & "|"
                objDataExtMod.DataExtValue.SetValue(strFinalLink)
                Call AppendDataExtMod(objDataExtMod, objQBRecordItem)
            Else
                ' First Time Linking a file
                ' =========================

                ' Add the DataExt: LinkedFile01
                Dim objDataExtAdd As QBFC5Lib.IDataExtAdd = requestMsgSet.AppendDataExtAddRq
                objDataExtAdd.OwnerID.SetValue(STR_GUID)
                objDataExtAdd.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(0))
                ' A new record gets D|1|, matching the single slot just added.
                Dim strFinalLink As String = STR_DUMMY_PREFIX & "|" & "1" & "|"
                objDataExtAdd.DataExtValue.SetValue(strFinalLink)
                Call AppendDataExtAdd(objDataExtAdd, objQBRecordItem)
            End If

            ' The probe is wrapped in the same block status switch as a real save.
            Callback.ChangeTheBlockStatus(True)
            Dim objQBResponseSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(requestMsgSet)
            Callback.ChangeTheBlockStatus(False)
            objQBSession.EndSession()
            objQBSession.CloseConnection()
            bolIsTrouble = False

            ' Error message if status is not zero.
            If Not objQBResponseSet.ResponseList Is Nothing Then
                ' Reading through each reponse.
                For i = 0 To objQBResponseSet.ResponseList.Count - 1 Step 1
                    Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseSet.ResponseList.GetAt(i)
                    If objQBResponse.StatusCode = 3120 Then
                        Return ResultType.ErrorCode3120
                    ElseIf objQBResponse.StatusCode = 3170 Then
                        Return ResultType.ErrorCode3170
                    ElseIf objQBResponse.StatusCode = 3175 Then
                        Return ResultType.ErrorCode3175
                    ElseIf objQBResponse.StatusCode = 3260 Then
                        Return ResultType.ErrorCode3260
                    ElseIf objQBResponse.StatusCode <> 0 Then
                        ShowSmallNoticeWindow("Error " & objQBResponse.StatusCode.ToString & _
                         " with " & i.ToString & " index return.")
                        Return ResultType.ErrorCodeNoneZero
                    End If
                Next
            End If

            ' Reset the change flag
            objListOfLinkedFile.SetEverChanged(False)

            ' After a successful first write the slot exists, so the maximum becomes 1 and the
            ' record is marked as having DataExt. A following SaveLinkedFiles therefore modifies
            ' the first slot instead of adding it a second time.
            If Not objQBRecordItem.GetIsThereDataExt Then
                ' To revised the number file list in the SubListview
                objListOfLinkedFile.SetMaxLinkNumber(1)
                objQBRecordItem.SetIsThereDataExt(True)
            End If

            ' NoError here only means the trial write was accepted; no links have been saved yet.
            Return ResultType.NoError

        Catch ex As Exception
            ' The codes FSLB-281 to FSLB-283 tell a failed probe apart from a failed save.
            If bolIsTrouble = True Then
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolIsTrouble = False
            End If
            If ex.Message.StartsWith("A modal dialog") Then
                ShowNoticeWindow("QuickBooks modal window is opened:" & vbCrLf & _
                 "Please close the modal window, and try again.", "[FSLB-282]")
            ElseIf ex.Message.StartsWith("If the QuickBooks company data file is not open") Then
                ShowNoticeWindow("QuickBooks file is not opened:" & vbCrLf & _
                 "Please close QuickBooks and SourceLink completely, and start again.", "[FSLB-283]")
            Else
                ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "[FSLB-281]")
            End If
        End Try

        ' Reached only through the Catch, as in SaveLinkedFiles.
        Return ResultType._Unknown_

    End Function

    ' This function sets the list or transaction reference of a DataExt modify request
    ' according to the type of the record.
    Private Sub AppendDataExtMod(ByVal objDataExtMod As IDataExtMod, ByVal objQBRecordItem As QBRecordItem)
        ' Sets the record a DataExt modify request belongs to, from the record's mode and ID. List
        ' types set a list type and a ListID, transaction types set a transaction type and a
        ' TxnID, and Company sets only the company type. Any other mode, such as an error mode,
        ' leaves the target unset.
        If objQBRecordItem.GetQBRecordMode = QBRecordType.Customer Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetCustomer)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Vendor Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetVendor)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Item Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetItem)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Account Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetAccount)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Employee Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetEmployee)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.OtherName Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetOtherName)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)

        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Invoice Then
            ' For transactions the ID from GetListTxnID is used as a TxnID. The record item must
            ' therefore hold the kind of ID that matches its mode.
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettInvoice)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesOrder Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesOrder)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Check Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCheck)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.PurchaseOrder Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettPurchaseOrder)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Bill Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBill)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.BillPaymentCheck Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBillPaymentCheck)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.BillPaymentCreditCard Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBillPaymentCreditCard)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditCardCharge Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditCardCharge)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditCardCredit Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditCardCredit)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditMemo Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditMemo)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Deposit Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettDeposit)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Estimate Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettEstimate)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.InventoryAdjustment Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettInventoryAdjustment)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.ItemReceipt Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettItemReceipt)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.JournalEntry Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettJournalEntry)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.ReceivePayment Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettReceivePayment)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesReceipt Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesReceipt)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesTaxPaymentCheck Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesTaxPaymentCheck)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.VendorCredit Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettVendorCredit)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Company Then
            ' The company DataExt has no ID; the company type alone identifies the record.
            objDataExtMod.ORListTxn.OtherDataExtType.SetValue(QBFC5Lib.ENOtherDataExtType.odetCompany)
        End If

    End Sub

    ''' <summary>
    ''' Same mapping as the overload above, for callers that hold a type and an ID instead of a
    ''' QBRecordItem. The three mappings must stay in step, so a new record type needs a branch in
    ''' each.
    ''' </summary>
    Friend Sub AppendDataExtMod(ByVal objDataExtMod As QBFC5Lib.IDataExtMod, ByVal objQBRecordType As QBRecordType, ByVal strListTxnID As String)
        If objQBRecordType = QBRecordType.Customer Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetCustomer)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Vendor Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetVendor)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Item Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetItem)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Account Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetAccount)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Employee Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetEmployee)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.OtherName Then
            objDataExtMod.ORListTxn.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetOtherName)
            objDataExtMod.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(strListTxnID)

        ElseIf objQBRecordType = QBRecordType.Invoice Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettInvoice)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.SalesOrder Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesOrder)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Check Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCheck)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.PurchaseOrder Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettPurchaseOrder)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Bill Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBill)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.BillPaymentCheck Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBillPaymentCheck)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.BillPaymentCreditCard Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBillPaymentCreditCard)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.CreditCardCharge Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditCardCharge)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.CreditCardCredit Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditCardCredit)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.CreditMemo Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditMemo)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Deposit Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettDeposit)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Estimate Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettEstimate)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.InventoryAdjustment Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettInventoryAdjustment)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.ItemReceipt Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettItemReceipt)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.JournalEntry Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettJournalEntry)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.ReceivePayment Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettReceivePayment)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.SalesReceipt Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesReceipt)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.SalesTaxPaymentCheck Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesTaxPaymentCheck)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.VendorCredit Then
            objDataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettVendorCredit)
            objDataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(strListTxnID)
        ElseIf objQBRecordType = QBRecordType.Company Then
            objDataExtMod.ORListTxn.OtherDataExtType.SetValue(QBFC5Lib.ENOtherDataExtType.odetCompany)
        End If
    End Sub

    ''' <summary>
    ''' Add requests use ORListTxnWithMacro and TxnDataExtWithMacro instead of the ORListTxn and
    ''' TxnDataExt of modify requests. Otherwise the mapping from type to target is the same.
    ''' </summary>
    Friend Sub AppendDataExtAdd(ByVal objDataExtAdd As IDataExtAdd, ByVal objQBRecordItem As QBRecordItem)
        If objQBRecordItem.GetQBRecordMode = QBRecordType.Customer Then
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetCustomer)
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Vendor Then
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetVendor)
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Item Then
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetItem)
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Account Then
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetAccount)
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Employee Then
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetEmployee)
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.OtherName Then
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(QBFC5Lib.ENListDataExtType.ldetOtherName)
            objDataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(objQBRecordItem.GetListTxnID)

        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Invoice Then
            ' The transaction ID is set on the macro-capable target that add requests require;
            ' list types use the same ListDataExt path as modify requests.
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettInvoice)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesOrder Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesOrder)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Check Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCheck)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.PurchaseOrder Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettPurchaseOrder)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Bill Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBill)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.BillPaymentCheck Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBillPaymentCheck)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.BillPaymentCreditCard Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettBillPaymentCreditCard)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditCardCharge Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditCardCharge)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditCardCredit Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditCardCredit)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditMemo Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettCreditMemo)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Deposit Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettDeposit)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Estimate Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettEstimate)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.InventoryAdjustment Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettInventoryAdjustment)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.ItemReceipt Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettItemReceipt)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.JournalEntry Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettJournalEntry)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.ReceivePayment Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettReceivePayment)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesReceipt Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesReceipt)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesTaxPaymentCheck Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettSalesTaxPaymentCheck)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.VendorCredit Then
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(QBFC5Lib.ENTxnDataExtType.dettVendorCredit)
            objDataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(objQBRecordItem.GetListTxnID)
        ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Company Then
            ' As with modify requests, Company sets only the company type and no ID.
            objDataExtAdd.ORListTxnWithMacro.OtherDataExtType.SetValue(QBFC5Lib.ENOtherDataExtType.odetCompany)
        End If
    End Sub

#End Region

#Region " Command Events to QuickBooks"

    ''' <summary>
    ''' Asks QuickBooks to open the record's own window. The wait window is shown first and closed
    ''' on every exit: the early exits, the normal end and the Catch.
    ''' </summary>
    Friend Sub ShowQBRecordInQuickBooks(ByVal objQBRecordItem As QBRecordItem)
        Dim objQBSession As QBFC5Lib.QBSessionManager = Nothing
        ' To create a wait window
        Dim objDlg_Wait As New FrmPleaseWait
        ' The wait window is made visible without ShowDialog, so execution continues. Update
        ' forces it to paint before the QuickBooks calls.
        objDlg_Wait.lbl_Message.Text = "Please wait: Processing..."
        objDlg_Wait.ShowInTaskbar = False
        objDlg_Wait.TopMost = True
        objDlg_Wait.Visible = True
        objDlg_Wait.Activate()
        objDlg_Wait.Update()

        Try
            ' Initialize connection with QuickBooks.
            bolConnectionOpen = True
            objQBSession = New QBFC5Lib.QBSessionManagerClass
            objQBSession.OpenConnection("", STR_APP_NAME)
            objQBSession.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)
            Dim objQBRequestSetMessage As IMsgSetRequest
            ' In 2005 mode the message set uses version 4.0, otherwise 3.0. Only the 4.0 set is
            ' used for the Item and Account display requests below.
            If Callback.bolQuickBooks2005Mode Then
                objQBRequestSetMessage = objQBSession.CreateMsgSetRequest("US", 4, 0)
            Else
                objQBRequestSetMessage = objQBSession.CreateMsgSetRequest("US", 3, 0)
            End If
            objQBRequestSetMessage.ClearRequests()
            objQBRequestSetMessage.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            ' Find the record type, then build the display request for this record
            If objQBRecordItem.GetQBRecordMode = QBRecordType.Customer Then
                ' List records are shown with ListDisplayModRq by ListID, and transactions with
                ' TxnDisplayModRq by TxnID. The request asks QuickBooks to open its own window for
                ' the record.
                Dim objQBRequest As QBFC5Lib.IListDisplayMod = objQBRequestSetMessage.AppendListDisplayModRq
                objQBRequest.ListDisplayModType.SetValue(QBFC5Lib.ENListDisplayModType.ldmtCustomer)
                objQBRequest.ListID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Vendor Then
                Dim objQBRequest As QBFC5Lib.IListDisplayMod = objQBRequestSetMessage.AppendListDisplayModRq
                objQBRequest.ListDisplayModType.SetValue(QBFC5Lib.ENListDisplayModType.ldmtVendor)
                objQBRequest.ListID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Item Then
                If Callback.bolQuickBooks2005Mode Then
                    Dim objQBRequest As QBFC5Lib.IListDisplayMod = objQBRequestSetMessage.AppendListDisplayModRq
                    objQBRequest.ListDisplayModType.SetValue(QBFC5Lib.ENListDisplayModType.ldmtItem)
                    objQBRequest.ListID.SetValue(objQBRecordItem.GetListTxnID)
                Else
                    ' Without 2005 mode the item view is refused. The session is closed and the
                    ' wait window hidden before the notice appears, and the method returns without
                    ' calling DoRequests.
                    objQBSession.EndSession()
                    objQBSession.CloseConnection()
                    bolConnectionOpen = False
                    objDlg_Wait.Visible = False
                    objDlg_Wait.Close()
                    ShowNoticeWindow("SourceLink does not support Item View under QuickBooks 2004 mode.")
                    Exit Sub
                End If

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Account Then
                If Callback.bolQuickBooks2005Mode Then
                    Dim objQBRequest As QBFC5Lib.IListDisplayMod = objQBRequestSetMessage.AppendListDisplayModRq
                    objQBRequest.ListDisplayModType.SetValue(QBFC5Lib.ENListDisplayModType.ldmtAccount)
                    objQBRequest.ListID.SetValue(objQBRecordItem.GetListTxnID)
                Else
                    ' Accounts follow the same rule as items: they are shown only in 2005 mode.
                    objQBSession.EndSession()
                    objQBSession.CloseConnection()
                    bolConnectionOpen = False
                    objDlg_Wait.Visible = False
                    objDlg_Wait.Close()
                    ShowNoticeWindow("SourceLink does not support Account View under QuickBooks 2004 mode.")
                    Exit Sub
                End If

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Employee Then
                Dim objQBRequest As QBFC5Lib.IListDisplayMod = objQBRequestSetMessage.AppendListDisplayModRq
                objQBRequest.ListDisplayModType.SetValue(QBFC5Lib.ENListDisplayModType.ldmtEmployee)
                objQBRequest.ListID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.OtherName Then
                Dim objQBRequest As QBFC5Lib.IListDisplayMod = objQBRequestSetMessage.AppendListDisplayModRq
                objQBRequest.ListDisplayModType.SetValue(QBFC5Lib.ENListDisplayModType.ldmtOtherName)
                objQBRequest.ListID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Invoice Then
                ' Transaction display requests need the TxnDisplayModType that matches the
                ' record's mode, so each transaction type has its own branch.
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtInvoice)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesOrder Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtSalesOrder)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Check Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtCheck)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.PurchaseOrder Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtPurchaseOrder)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Bill Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtBill)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.BillPaymentCheck Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtBillPaymentCheck)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.BillPaymentCreditCard Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtBillPaymentCreditCard)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditMemo Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtCreditMemo)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditCardCharge Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtCreditCardCharge)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.CreditCardCredit Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtCreditCardCredit)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Deposit Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtDeposit)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.Estimate Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtEstimate)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.InventoryAdjustment Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtInventoryAdjustment)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.ItemReceipt Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtItemReceipt)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.JournalEntry Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtJournalEntry)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.ReceivePayment Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtReceivePayment)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesReceipt Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtSalesReceipt)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.SalesTaxPaymentCheck Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtSalesTaxPaymentCheck)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            ElseIf objQBRecordItem.GetQBRecordMode = QBRecordType.VendorCredit Then
                Dim objQBRequest As QBFC5Lib.ITxnDisplayMod = objQBRequestSetMessage.AppendTxnDisplayModRq
                objQBRequest.TxnDisplayModType.SetValue(QBFC5Lib.ENTxnDisplayModType.tdmtVendorCredit)
                objQBRequest.TxnID.SetValue(objQBRecordItem.GetListTxnID)

            Else
                ' Company and any error or temporary mode land here, because no display type is
                ' mapped for them.
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False
                objDlg_Wait.Visible = False
                objDlg_Wait.Close()
                ShowNoticeWindow("SourceLink does not support viewing this record in QuickBooks.")
                Exit Sub
            End If

            ' The session is closed before the status is read, as in the other methods.
            Dim objQBResponseSet As QBFC5Lib.IMsgSetResponse = objQBSession.DoRequests(objQBRequestSetMessage)
            objQBSession.EndSession()
            objQBSession.CloseConnection()
            bolConnectionOpen = False

            ' Reply if the record is not found in QuickBooks.
            Dim objQBResponse As QBFC5Lib.IResponse = objQBResponseSet.ResponseList.GetAt(0)
            ' Statuses 3120 and 500 are both reported as a missing record, and 3300 as an unsaved
            ' record in QuickBooks. Any other non-zero code is shown together with QuickBooks' own
            ' StatusMessage.
            If objQBResponse.StatusCode = 3120 Or _
            objQBResponse.StatusCode = 500 Then
                ShowNoticeWindow("This record is not found in QuickBooks." & vbNewLine & _
                "Please check if this record has been deleted in QuickBooks.")
            ElseIf objQBResponse.StatusCode = 3300 Then
                ShowNoticeWindow("There is an unsaved record in QuickBooks." & vbNewLine & _
                "Please save or discard the unsaved record in QuickBooks and try again.")
            ElseIf objQBResponse.StatusCode <> 0 Then
                ShowSmallNoticeWindow("Unexpected Error. (" & objQBResponse.StatusCode.ToString & ")" & _
                 vbCrLf & objQBResponse.StatusMessage)
            End If

            ' Close the wait window
            objDlg_Wait.Visible = False
            ' The wait window is closed after the notice, so on these paths it stays visible
            ' behind the notice until the user dismisses it.
            objDlg_Wait.Close()

        Catch ex As Exception
            ' The same flag check as elsewhere decides whether the session is ended here.
            If bolConnectionOpen = True Then
                objQBSession.EndSession()
                objQBSession.CloseConnection()
                bolConnectionOpen = False
            End If
            ' In the Catch the wait window is closed before the error notice appears.
            objDlg_Wait.Visible = False
            objDlg_Wait.Close()
            ' The codes MNC-201 to MNC-203 identify failures of this display request.
            If ex.Message.StartsWith("A modal dialog") Then
                ShowNoticeWindow("QuickBooks modal window is opened:" & vbCrLf & _
                 "Please close the modal window, and try again.", "Warning [MNC-202]")
            ElseIf ex.Message.StartsWith("If the QuickBooks company data file is not open") Then
                ShowNoticeWindow("QuickBooks file is not opened:" & vbCrLf & _
                 "Please close QuickBooks and SourceLink completely, and start again.", "Warning [MNC-203]")
            Else
                ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [MNC-201]")
            End If
        End Try

    End Sub

#End Region

End Module
