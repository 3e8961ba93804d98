' Stand-in for QuickBooks' SDK library QBFC5Lib (COM): the interfaces and enums that the family's code
' calls, and no more. Generated from the surface the code uses; the classes in the other files implement them.

Namespace QBFC5Lib

    Public Interface IAccountListFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property ORNameFilter As IORNameFilter
    End Interface

    Public Interface IAccountQuery
        ReadOnly Property ORAccountListQuery As IORAccountListQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IAccountRet
        ReadOnly Property Balance As IQBAmountType
        ReadOnly Property AccountType As IQBENAccountTypeType
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property AccountNumber As IQBStringType
        ReadOnly Property TimeCreated As IQBDateTimeType
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IAccountRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IAccountRet
    End Interface

    Public Interface IAddress
        ReadOnly Property Addr1 As IQBStringType
        ReadOnly Property Addr2 As IQBStringType
        ReadOnly Property Addr3 As IQBStringType
        ReadOnly Property Addr4 As IQBStringType
        ReadOnly Property City As IQBStringType
        ReadOnly Property State As IQBStringType
        ReadOnly Property PostalCode As IQBStringType
        ReadOnly Property Country As IQBStringType
    End Interface

    Public Interface IBillFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property EntityFilter As IEntityFilter
        ReadOnly Property ORRefNumberFilter As IORRefNumberFilter
        ReadOnly Property ORDateRangeFilter As IORDateRangeFilter
    End Interface

    Public Interface IBillPaymentCheckQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IBillPaymentCheckRet
        ReadOnly Property PayeeEntityRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property BankAccountRef As IQBBaseRef
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IBillPaymentCheckRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IBillPaymentCheckRet
    End Interface

    Public Interface IBillPaymentCreditCardQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IBillPaymentCreditCardRet
        ReadOnly Property CreditCardAccountRef As IQBBaseRef
        ReadOnly Property PayeeEntityRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IBillPaymentCreditCardRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IBillPaymentCreditCardRet
    End Interface

    Public Interface IBillQuery
        ReadOnly Property ORBillQuery As IORBillQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IBillRet
        ReadOnly Property IsPaid As IQBBoolType
        ReadOnly Property VendorRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property AmountDue As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IBillRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IBillRet
    End Interface

    Public Interface IBSTRList
        Sub Add(ByVal val As String)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As String
    End Interface

    Public Interface ICheckQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ICheckRet
        ReadOnly Property PayeeEntityRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property AccountRef As IQBBaseRef
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ICheckRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ICheckRet
    End Interface

    Public Interface ICOMCallbackInfo
        ReadOnly Property AppName As IQBStringType
        ReadOnly Property ORProgCLSID As IORProgCLSID
    End Interface

    Public Interface ICompanyFileEvent
        ReadOnly Property CompanyFileEventOperation As IQBENCompanyFileEventOperationType
    End Interface

    Public Interface ICompanyFileEventSubscription
        ReadOnly Property CompanyFileEventOperationList As IENCompanyFileEventOperationList
    End Interface

    Public Interface ICompanyQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ICompanyRet
        ReadOnly Property IsSampleCompany As IQBBoolType
        ReadOnly Property CompanyName As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ICreditCardChargeQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ICreditCardChargeRet
        ReadOnly Property PayeeEntityRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property AccountRef As IQBBaseRef
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ICreditCardChargeRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ICreditCardChargeRet
    End Interface

    Public Interface ICreditCardCreditQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ICreditCardCreditRet
        ReadOnly Property PayeeEntityRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property AccountRef As IQBBaseRef
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ICreditCardCreditRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ICreditCardCreditRet
    End Interface

    Public Interface ICreditMemoLineRet
        ReadOnly Property ItemRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property ORRate As IORRate
        ReadOnly Property Quantity As IQBStringType
        ReadOnly Property Amount As IQBAmountType
    End Interface

    Public Interface ICreditMemoQuery
        ReadOnly Property IncludeLineItems As IQBBoolType
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ICreditMemoRet
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property BillAddress As IAddress
        ReadOnly Property ORCreditMemoLineRetList As IORCreditMemoLineRetList
        ReadOnly Property Subtotal As IQBAmountType
        ReadOnly Property SalesTaxTotal As IQBAmountType
    End Interface

    Public Interface ICreditMemoRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ICreditMemoRet
    End Interface

    Public Interface ICurrentWindow
        ReadOnly Property ORCurrentWindow As IORCurrentWindow
    End Interface

    Public Interface ICustomerListFilter
        ReadOnly Property TotalBalanceFilter As ITotalBalanceFilter
        ReadOnly Property FromModifiedDate As IQBDateTimeType
        ReadOnly Property ToModifiedDate As IQBDateTimeType
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property ORNameFilter As IORNameFilter
    End Interface

    Public Interface ICustomerQuery
        ReadOnly Property ORCustomerListQuery As IORCustomerListQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ICustomerRet
        ReadOnly Property TotalBalance As IQBAmountType
        ReadOnly Property Name As IQBStringType
        ReadOnly Property CompanyName As IQBStringType
        ReadOnly Property TimeCreated As IQBDateTimeType
        ReadOnly Property Balance As IQBAmountType
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ICustomerRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ICustomerRet
    End Interface

    Public Interface IDataEvent
        ReadOnly Property ORListTxnEvent As IORListTxnEvent
        ReadOnly Property CompanyFilePath As IQBStringType
        ReadOnly Property HostInfo As IHostInfo
    End Interface

    Public Interface IDataEventList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IDataEvent
    End Interface

    Public Interface IDataEventSubscriptionAdd
        ReadOnly Property SubscriberID As IQBStringType
        ReadOnly Property COMCallbackInfo As ICOMCallbackInfo
        ReadOnly Property DeliveryPolicy As IQBENDeliveryPolicyType
        ReadOnly Property TrackLostEvents As IQBENTrackLostEventsType
        ReadOnly Property DeliverOwnEvents As IQBBoolType
        ReadOnly Property ListEventSubscriptionList As IListEventSubscriptionList
        ReadOnly Property TxnEventSubscriptionList As ITxnEventSubscriptionList
    End Interface

    Public Interface IDataEventSubscriptionQuery
        ReadOnly Property SubscriberID As IQBStringType
    End Interface

    Public Interface IDataEventSubscriptionRet
        ReadOnly Property COMCallbackInfo As ICOMCallbackInfo
    End Interface

    Public Interface IDataExtAdd
        ReadOnly Property OwnerID As IQBGUIDType
        ReadOnly Property DataExtName As IQBStringType
        ReadOnly Property DataExtValue As IQBStringType
        ReadOnly Property ORListTxnWithMacro As IORListTxnWithMacro
    End Interface

    Public Interface IDataExtDefAdd
        ReadOnly Property OwnerID As IQBGUIDType
        ReadOnly Property DataExtName As IQBStringType
        ReadOnly Property DataExtType As IQBENDataExtTypeType
        ReadOnly Property AssignToObjectList As IENAssignToObjectList
    End Interface

    Public Interface IDataExtDefMod
        ReadOnly Property OwnerID As IQBGUIDType
        ReadOnly Property DataExtName As IQBStringType
        ReadOnly Property AssignToObjectList As IENAssignToObjectList
    End Interface

    Public Interface IDataExtMod
        ReadOnly Property OwnerID As IQBGUIDType
        ReadOnly Property DataExtName As IQBStringType
        ReadOnly Property DataExtValue As IQBStringType
        ReadOnly Property ORListTxn As IORListTxn
    End Interface

    Public Interface IDataExtRet
        ReadOnly Property DataExtName As IQBStringType
        ReadOnly Property DataExtValue As IQBStringType
    End Interface

    Public Interface IDataExtRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IDataExtRet
    End Interface

    Public Interface IDepositFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property EntityFilter As IEntityFilter
        ReadOnly Property ORDateRangeFilter As IORDateRangeFilter
    End Interface

    Public Interface IDepositQuery
        ReadOnly Property ORDepositQuery As IORDepositQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IDepositRet
        ReadOnly Property Memo As IQBStringType
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property DepositTotal As IQBAmountType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property DepositToAccountRef As IQBBaseRef
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IDepositRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IDepositRet
    End Interface

    Public Interface IEmployeeQuery
        ReadOnly Property ORListQuery As IORListQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IEmployeeRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property Phone As IQBStringType
        ReadOnly Property TimeCreated As IQBDateTimeType
        ReadOnly Property BirthDate As IQBDateType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IEmployeeRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IEmployeeRet
    End Interface

    Public Interface IENAssignToObjectList
        Sub Add(ByVal val As ENAssignToObject)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ENAssignToObject
    End Interface

    Public Interface IENCompanyFileEventOperationList
        Sub Add(ByVal val As ENCompanyFileEventOperation)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ENCompanyFileEventOperation
    End Interface

    Public Interface IENListEventOperationList
        Sub Add(ByVal val As ENListEventOperation)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ENListEventOperation
    End Interface

    Public Interface IENListEventTypeList
        Sub Add(ByVal val As ENListEventType)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ENListEventType
    End Interface

    Public Interface IEntityFilter
        ReadOnly Property OREntityFilter As IOREntityFilter
    End Interface

    Public Interface IENTxnEventOperationList
        Sub Add(ByVal val As ENTxnEventOperation)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ENTxnEventOperation
    End Interface

    Public Interface IENTxnEventTypeList
        Sub Add(ByVal val As ENTxnEventType)
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ENTxnEventType
    End Interface

    Public Interface IEstimateLineRet
        ReadOnly Property ItemRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property Quantity As IQBStringType
        ReadOnly Property ORRate As IORRate
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property ORMarkupRate As IORMarkupRate
    End Interface

    Public Interface IEstimateQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
        ReadOnly Property IncludeLineItems As IQBBoolType
    End Interface

    Public Interface IEstimateRet
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property BillAddress As IAddress
        ReadOnly Property OREstimateLineRetList As IOREstimateLineRetList
        ReadOnly Property Subtotal As IQBAmountType
        ReadOnly Property SalesTaxTotal As IQBAmountType
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
    End Interface

    Public Interface IEstimateRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IEstimateRet
    End Interface

    Public Interface IEventsMsgSet
        Inherits IQBBase
        ReadOnly Property OREvent As IOREvent
    End Interface

    Public Interface IHostInfo
        ReadOnly Property ProductName As IQBStringType
    End Interface

    Public Interface IInventoryAdjustmentQuery
        ReadOnly Property ORInventoryAdjustmentQuery As IORInventoryAdjustmentQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IInventoryAdjustmentRet
        ReadOnly Property ClassRef As IQBBaseRef
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property AccountRef As IQBBaseRef
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IInventoryAdjustmentRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IInventoryAdjustmentRet
    End Interface

    Public Interface IInvoiceFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property EntityFilter As IEntityFilter
        ReadOnly Property ORRefNumberFilter As IORRefNumberFilter
        ReadOnly Property ORDateRangeFilter As IORDateRangeFilter
    End Interface

    Public Interface IInvoiceLineRet
        ReadOnly Property ItemRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property ORRate As IORRate
        ReadOnly Property Quantity As IQBStringType
        ReadOnly Property Amount As IQBAmountType
    End Interface

    Public Interface IInvoiceQuery
        ReadOnly Property IncludeLineItems As IQBBoolType
        ReadOnly Property ORInvoiceQuery As IORInvoiceQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IInvoiceRet
        ReadOnly Property IsPaid As IQBBoolType
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property BillAddress As IAddress
        ReadOnly Property ORInvoiceLineRetList As IORInvoiceLineRetList
        ReadOnly Property Subtotal As IQBAmountType
        ReadOnly Property SalesTaxTotal As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IInvoiceRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IInvoiceRet
    End Interface

    Public Interface IItemDiscountRet
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property AccountRef As IQBBaseRef
        ReadOnly Property ItemDesc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IItemFilter
        ReadOnly Property ORItemFilter As IORItemFilter
    End Interface

    Public Interface IItemFixedAssetRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property AssetAccountRef As IQBBaseRef
        ReadOnly Property AssetDesc As IQBStringType
    End Interface

    Public Interface IItemGroupRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property ItemDesc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IItemInventoryAssemblyRet
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IItemInventoryRet
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IItemNonInventoryRet
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property ORSalesPurchase As IORSalesPurchase
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IItemOtherChargeRet
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property ORSalesPurchase As IORSalesPurchase
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IItemPaymentRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property ItemDesc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IItemQuery
        ReadOnly Property ORListQuery As IORListQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IItemReceiptQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IItemReceiptRet
        ReadOnly Property VendorRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IItemReceiptRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IItemReceiptRet
    End Interface

    Public Interface IItemSalesTaxGroupRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property ItemDesc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IItemSalesTaxRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property ItemDesc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IItemServiceRet
        ReadOnly Property FullName As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property ORSalesPurchase As IORSalesPurchase
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IItemSubtotalRet
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property ItemDesc As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IJournalCreditLine
        ReadOnly Property Amount As IQBAmountType
    End Interface

    Public Interface IJournalEntryQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property IncludeLineItems As IQBBoolType
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IJournalEntryRet
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property ORJournalLineList As IORJournalLineList
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IJournalEntryRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IJournalEntryRet
    End Interface

    Public Interface IListDataExt
        ReadOnly Property ListDataExtType As IQBENListDataExtTypeType
        ReadOnly Property ListObjRef As IQBBaseRef
    End Interface

    Public Interface IListDisplayMod
        ReadOnly Property ListDisplayModType As IQBENListDisplayModTypeType
        ReadOnly Property ListID As IQBIDType
    End Interface

    Public Interface IListEvent
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property ListEventType As IQBENListEventTypeType
    End Interface

    Public Interface IListEventSubscription
        ReadOnly Property ListEventTypeList As IENListEventTypeList
        ReadOnly Property ListEventOperationList As IENListEventOperationList
    End Interface

    Public Interface IListEventSubscriptionList
        Function Append() As IListEventSubscription
        ReadOnly Property Count As Integer
    End Interface

    Public Interface IListFilter
        ReadOnly Property FromModifiedDate As IQBDateTimeType
        ReadOnly Property ToModifiedDate As IQBDateTimeType
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property ORNameFilter As IORNameFilter
    End Interface

    Public Interface IListTypeID
        ReadOnly Property ListType As IQBENListTypeType
        ReadOnly Property ListID As IQBIDType
    End Interface

    Public Interface IMenuExtensionSubscription
        ReadOnly Property AddToMenu As IQBENAddToMenuType
        ReadOnly Property ORMenuSubmenu As IORMenuSubmenu
    End Interface

    Public Interface IMenuItem
        ReadOnly Property MenuText As IQBStringType
        ReadOnly Property EventTag As IQBStringType
    End Interface

    Public Interface IMenuItemList
        Function Append() As IMenuItem
        ReadOnly Property Count As Integer
    End Interface

    Public Interface IMsgSetRequest
        Inherits IQBBase
        ReadOnly Property Attributes As IRqMsgSetAttributes
        Sub ClearRequests()
        Function AppendDataExtDefModRq() As IDataExtDefMod
        Function AppendDataExtDefAddRq() As IDataExtDefAdd
        ReadOnly Property RequestList As IRequestList
        Function AppendDepositQueryRq() As IDepositQuery
        Function AppendInventoryAdjustmentQueryRq() As IInventoryAdjustmentQuery
        Function AppendItemReceiptQueryRq() As IItemReceiptQuery
        Function AppendJournalEntryQueryRq() As IJournalEntryQuery
        Function AppendReceivePaymentQueryRq() As IReceivePaymentQuery
        Function AppendSalesTaxPaymentCheckQueryRq() As ISalesTaxPaymentCheckQuery
        Function AppendVendorCreditQueryRq() As IVendorCreditQuery
        Function AppendCompanyQueryRq() As ICompanyQuery
        Function AppendEstimateQueryRq() As IEstimateQuery
        Function AppendSalesReceiptQueryRq() As ISalesReceiptQuery
        Function AppendDataExtModRq() As IDataExtMod
        Function AppendDataExtAddRq() As IDataExtAdd
        Function AppendListDisplayModRq() As IListDisplayMod
        Function AppendTxnDisplayModRq() As ITxnDisplayMod
        Function AppendCustomerQueryRq() As ICustomerQuery
        Function AppendVendorQueryRq() As IVendorQuery
        Function AppendItemQueryRq() As IItemQuery
        Function AppendAccountQueryRq() As IAccountQuery
        Function AppendEmployeeQueryRq() As IEmployeeQuery
        Function AppendOtherNameQueryRq() As IOtherNameQuery
        Function AppendInvoiceQueryRq() As IInvoiceQuery
        Function AppendSalesOrderQueryRq() As ISalesOrderQuery
        Function AppendCheckQueryRq() As ICheckQuery
        Function AppendPurchaseOrderQueryRq() As IPurchaseOrderQuery
        Function AppendBillQueryRq() As IBillQuery
        Function AppendBillPaymentCheckQueryRq() As IBillPaymentCheckQuery
        Function AppendBillPaymentCreditCardQueryRq() As IBillPaymentCreditCardQuery
        Function AppendCreditCardChargeQueryRq() As ICreditCardChargeQuery
        Function AppendCreditCardCreditQueryRq() As ICreditCardCreditQuery
        Function AppendCreditMemoQueryRq() As ICreditMemoQuery
    End Interface

    Public Interface IMsgSetResponse
        Inherits IQBBase
        ReadOnly Property ResponseList As IResponseList
    End Interface

    Public Interface INameFilter
        ReadOnly Property MatchCriterion As IQBENMatchCriterionType
        ReadOnly Property Name As IQBStringType
    End Interface

    Public Interface IORAccountListQuery
        ReadOnly Property AccountListFilter As IAccountListFilter
        ReadOnly Property ListIDList As IBSTRList
    End Interface

    Public Interface IORBillQuery
        ReadOnly Property RefNumberList As IBSTRList
        ReadOnly Property BillFilter As IBillFilter
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IORCreditMemoLineRet
        ReadOnly Property CreditMemoLineRet As ICreditMemoLineRet
    End Interface

    Public Interface IORCreditMemoLineRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORCreditMemoLineRet
    End Interface

    Public Interface IORCurrentWindow
        ReadOnly Property ListTypeID As IListTypeID
        ReadOnly Property ortype As ENORCurrentWindow
        ReadOnly Property TxnTypeID As ITxnTypeID
    End Interface

    Public Interface IORCustomerListQuery
        ReadOnly Property CustomerListFilter As ICustomerListFilter
        ReadOnly Property FullNameList As IBSTRList
        ReadOnly Property ListIDList As IBSTRList
    End Interface

    Public Interface IORDateRangeFilter
        ReadOnly Property TxnDateRangeFilter As ITxnDateRangeFilter
    End Interface

    Public Interface IORDepositQuery
        ReadOnly Property DepositFilter As IDepositFilter
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IOREntityFilter
        ReadOnly Property FullNameList As IBSTRList
    End Interface

    Public Interface IOREstimateLineRet
        ReadOnly Property EstimateLineRet As IEstimateLineRet
    End Interface

    Public Interface IOREstimateLineRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IOREstimateLineRet
    End Interface

    Public Interface IOREvent
        ReadOnly Property UIExtensionEvent As IUIExtensionEvent
        ReadOnly Property UIEvent As IUIEvent
        ReadOnly Property ortype As ENOREvent
        ReadOnly Property DataEventList As IDataEventList
    End Interface

    Public Interface IORInventoryAdjustmentQuery
        ReadOnly Property RefNumberList As IBSTRList
        ReadOnly Property TxnFilterWithItemFilter As ITxnFilterWithItemFilter
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IORInvoiceLineRet
        ReadOnly Property InvoiceLineRet As IInvoiceLineRet
    End Interface

    Public Interface IORInvoiceLineRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORInvoiceLineRet
    End Interface

    Public Interface IORInvoiceQuery
        ReadOnly Property RefNumberList As IBSTRList
        ReadOnly Property InvoiceFilter As IInvoiceFilter
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IORItemFilter
        ReadOnly Property FullNameList As IBSTRList
    End Interface

    Public Interface IORItemRet
        ReadOnly Property Type As IQBStringType
        ReadOnly Property ortype As ENORItemRet
        ReadOnly Property ItemDiscountRet As IItemDiscountRet
        ReadOnly Property ItemFixedAssetRet As IItemFixedAssetRet
        ReadOnly Property ItemGroupRet As IItemGroupRet
        ReadOnly Property ItemInventoryAssemblyRet As IItemInventoryAssemblyRet
        ReadOnly Property ItemInventoryRet As IItemInventoryRet
        ReadOnly Property ItemNonInventoryRet As IItemNonInventoryRet
        ReadOnly Property ItemOtherChargeRet As IItemOtherChargeRet
        ReadOnly Property ItemPaymentRet As IItemPaymentRet
        ReadOnly Property ItemSalesTaxGroupRet As IItemSalesTaxGroupRet
        ReadOnly Property ItemSalesTaxRet As IItemSalesTaxRet
        ReadOnly Property ItemServiceRet As IItemServiceRet
        ReadOnly Property ItemSubtotalRet As IItemSubtotalRet
    End Interface

    Public Interface IORItemRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORItemRet
    End Interface

    Public Interface IORJournalLine
        ReadOnly Property ortype As ENORJournalLine
        ReadOnly Property JournalCreditLine As IJournalCreditLine
    End Interface

    Public Interface IORJournalLineList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORJournalLine
    End Interface

    Public Interface IORListQuery
        ReadOnly Property FullNameList As IBSTRList
        ReadOnly Property ListFilter As IListFilter
        ReadOnly Property ListIDList As IBSTRList
    End Interface

    Public Interface IORListTxn
        ReadOnly Property ListDataExt As IListDataExt
        ReadOnly Property TxnDataExt As ITxnDataExt
        ReadOnly Property OtherDataExtType As IQBENOtherDataExtTypeType
    End Interface

    Public Interface IORListTxnEvent
        ReadOnly Property ListEvent As IListEvent
        ReadOnly Property ortype As ENORListTxnEvent
        ReadOnly Property TxnEvent As ITxnEvent
    End Interface

    Public Interface IORListTxnWithMacro
        ReadOnly Property ListDataExt As IListDataExt
        ReadOnly Property TxnDataExtWithMacro As ITxnDataExtWithMacro
        ReadOnly Property OtherDataExtType As IQBENOtherDataExtTypeType
    End Interface

    Public Interface IORMarkupRate
        ReadOnly Property MarkupRate As IQBStringType
    End Interface

    Public Interface IORMenuSubmenu
        ReadOnly Property Submenu As ISubmenu
    End Interface

    Public Interface IORNameFilter
        ReadOnly Property NameFilter As INameFilter
    End Interface

    Public Interface IORProgCLSID
        ReadOnly Property ProgID As IQBStringType
    End Interface

    Public Interface IORPurchaseOrderLineRet
        ReadOnly Property PurchaseOrderLineRet As IPurchaseOrderLineRet
    End Interface

    Public Interface IORPurchaseOrderLineRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORPurchaseOrderLineRet
    End Interface

    Public Interface IORRate
        ReadOnly Property Rate As IQBStringType
    End Interface

    Public Interface IORRefNumberFilter
        ReadOnly Property RefNumberFilter As IRefNumberFilter
    End Interface

    Public Interface IORSalesOrderLineRet
        ReadOnly Property SalesOrderLineRet As ISalesOrderLineRet
    End Interface

    Public Interface IORSalesOrderLineRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORSalesOrderLineRet
    End Interface

    Public Interface IORSalesPurchase
        ReadOnly Property SalesOrPurchase As ISalesOrPurchase
        ReadOnly Property ortype As ENORSalesPurchase
        ReadOnly Property SalesAndPurchase As ISalesAndPurchase
    End Interface

    Public Interface IORSalesReceiptLineRet
        ReadOnly Property SalesReceiptLineRet As ISalesReceiptLineRet
    End Interface

    Public Interface IORSalesReceiptLineRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IORSalesReceiptLineRet
    End Interface

    Public Interface IORSalesTaxPaymentCheckQuery
        ReadOnly Property TxnFilterWithItemFilter As ITxnFilterWithItemFilter
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IORTxnDateRangeFilter
        ReadOnly Property TxnDateFilter As ITxnDateFilter
    End Interface

    Public Interface IORTxnNoAccountQuery
        ReadOnly Property RefNumberList As IBSTRList
        ReadOnly Property TxnFilterNoAccount As ITxnFilterNoAccount
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IORTxnQuery
        ReadOnly Property RefNumberList As IBSTRList
        ReadOnly Property TxnFilter As ITxnFilter
        ReadOnly Property TxnIDList As IBSTRList
    End Interface

    Public Interface IORVendorListQuery
        ReadOnly Property FullNameList As IBSTRList
        ReadOnly Property VendorListFilter As IVendorListFilter
        ReadOnly Property ListIDList As IBSTRList
    End Interface

    Public Interface IOtherNameQuery
        ReadOnly Property ORListQuery As IORListQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IOtherNameRet
        ReadOnly Property Phone As IQBStringType
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property CompanyName As IQBStringType
        ReadOnly Property TimeCreated As IQBDateTimeType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IOtherNameRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IOtherNameRet
    End Interface

    Public Interface IPurchaseOrderLineRet
        ReadOnly Property ItemRef As IQBBaseRef
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property Rate As IQBStringType
        ReadOnly Property Quantity As IQBStringType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property ReceivedQuantity As IQBStringType
        ReadOnly Property IsManuallyClosed As IQBBoolType
    End Interface

    Public Interface IPurchaseOrderQuery
        ReadOnly Property IncludeLineItems As IQBBoolType
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IPurchaseOrderRet
        ReadOnly Property VendorRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property VendorAddress As IAddress
        ReadOnly Property ORPurchaseOrderLineRetList As IORPurchaseOrderLineRetList
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IPurchaseOrderRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IPurchaseOrderRet
    End Interface

    Public Interface IQBAmountType
        Function GetValue() As Double
        Sub SetValue(ByVal val As Double)
        Function GetAsString() As String
    End Interface

    Public Interface IQBBase
        ReadOnly Property Type As IQBENObjectTypeType
        Function ToXMLString() As String
    End Interface

    Public Interface IQBBaseRef
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property FullName As IQBStringType
    End Interface

    Public Interface IQBBoolType
        Function GetValue() As Boolean
        Sub SetValue(ByVal val As Boolean)
        Function GetAsString() As String
    End Interface

    Public Interface IQBDateTimeType
        Function GetValue() As Date
        Sub SetValue(ByVal val As Date, ByVal asDateOnly As Boolean)
        Function GetAsString() As String
    End Interface

    Public Interface IQBDateType
        Function GetValue() As Date
        Sub SetValue(ByVal val As Date)
        Function GetAsString() As String
    End Interface

    Public Interface IQBENAccountTypeType
        Function GetValue() As ENAccountType
        Sub SetValue(ByVal val As ENAccountType)
        Function GetAsString() As String
    End Interface

    Public Interface IQBENCompanyFileEventOperationType
        Function GetValue() As ENCompanyFileEventOperation
        Sub SetValue(ByVal val As ENCompanyFileEventOperation)
    End Interface

    Public Interface IQBENDataExtTypeType
        Function GetValue() As ENDataExtType
        Sub SetValue(ByVal val As ENDataExtType)
    End Interface

    Public Interface IQBENDeliveryPolicyType
        Function GetValue() As ENDeliveryPolicy
        Sub SetValue(ByVal val As ENDeliveryPolicy)
    End Interface

    Public Interface IQBENListDataExtTypeType
        Function GetValue() As ENListDataExtType
        Sub SetValue(ByVal val As ENListDataExtType)
    End Interface

    Public Interface IQBENListDisplayModTypeType
        Function GetValue() As ENListDisplayModType
        Sub SetValue(ByVal val As ENListDisplayModType)
    End Interface

    Public Interface IQBENListEventTypeType
        Function GetValue() As ENListEventType
        Sub SetValue(ByVal val As ENListEventType)
    End Interface

    Public Interface IQBENListTypeType
        Function GetValue() As ENListType
        Sub SetValue(ByVal val As ENListType)
    End Interface

    Public Interface IQBENMatchCriterionType
        Function GetValue() As ENMatchCriterion
        Sub SetValue(ByVal val As ENMatchCriterion)
    End Interface

    Public Interface IQBENObjectTypeType
        ''' <summary>
        ''' GetValue is typed Integer in this stub, where QBFC's returns an ENObjectType enum value.
        ''' </summary>
        Function GetValue() As Integer
    End Interface

    Public Interface IQBENOperatorType
        Function GetValue() As ENOperator
        Sub SetValue(ByVal val As ENOperator)
    End Interface

    Public Interface IQBENOtherDataExtTypeType
        Function GetValue() As ENOtherDataExtType
        Sub SetValue(ByVal val As ENOtherDataExtType)
    End Interface

    Public Interface IQBENSubscriptionTypeType
        Function GetValue() As ENSubscriptionType
        Sub SetValue(ByVal val As ENSubscriptionType)
    End Interface

    Public Interface IQBENTrackLostEventsType
        Function GetValue() As ENTrackLostEvents
        Sub SetValue(ByVal val As ENTrackLostEvents)
    End Interface

    Public Interface IQBENTxnDataExtTypeType
        Function GetValue() As ENTxnDataExtType
        Sub SetValue(ByVal val As ENTxnDataExtType)
    End Interface

    Public Interface IQBENTxnDisplayModTypeType
        Function GetValue() As ENTxnDisplayModType
        Sub SetValue(ByVal val As ENTxnDisplayModType)
    End Interface

    Public Interface IQBENTxnEventTypeType
        Function GetValue() As ENTxnEventType
        Sub SetValue(ByVal val As ENTxnEventType)
    End Interface

    Public Interface IQBENTxnTypeType
        Function GetValue() As ENTxnType
        Sub SetValue(ByVal val As ENTxnType)
    End Interface

    Public Interface IQBGUIDType
        Inherits IQBStringType
    End Interface

    Public Interface IQBIDType
        Inherits IQBStringType
    End Interface

    Public Interface IQBIntType
        Function GetValue() As Integer
        Sub SetValue(ByVal val As Integer)
        Function GetAsString() As String
    End Interface

    Public Interface IQBSessionManager
        Sub OpenConnection(ByVal appID As String, ByVal appName As String)
        Sub BeginSession(ByVal qbFile As String, ByVal openMode As ENOpenMode)
        Function CreateMsgSetRequest(ByVal Country As String, ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As IMsgSetRequest
        Function DoRequests(ByVal request As IMsgSetRequest) As IMsgSetResponse
        Sub EndSession()
        Sub CloseConnection()
        Function ToEventsMsgSet(ByVal XMLMsg As String, ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As IEventsMsgSet
        Function CreateSubscriptionMsgSetRequest(ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As ISubscriptionMsgSetRequest
        Function DoSubscriptionRequests(ByVal request As ISubscriptionMsgSetRequest) As ISubscriptionMsgSetResponse
    End Interface

    Public Interface IQBStringType
        Function GetValue() As String
        Sub SetValue(ByVal val As String)
        Function GetAsString() As String
    End Interface

    Public Interface IReceivePaymentQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IReceivePaymentRet
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IReceivePaymentRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IReceivePaymentRet
    End Interface

    Public Interface IRefNumberFilter
        ReadOnly Property MatchCriterion As IQBENMatchCriterionType
        ReadOnly Property RefNumber As IQBStringType
    End Interface

    Public Interface IRequest
        ReadOnly Property Detail As Object
    End Interface

    Public Interface IRequestList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IRequest
    End Interface

    Public Interface IResponse
        ReadOnly Property StatusCode As Integer
        ReadOnly Property StatusMessage As String
        ReadOnly Property Detail As Object
    End Interface

    Public Interface IResponseList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IResponse
    End Interface

    Public Interface IRqMsgSetAttributes
        Property OnError As ENRqOnError
    End Interface

    Public Interface ISalesAndPurchase
        ReadOnly Property IncomeAccountRef As IQBBaseRef
        ReadOnly Property SalesDesc As IQBStringType
    End Interface

    Public Interface ISalesOrderLineRet
        ReadOnly Property ItemRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property ORRate As IORRate
        ReadOnly Property Quantity As IQBStringType
        ReadOnly Property Amount As IQBAmountType
    End Interface

    Public Interface ISalesOrderQuery
        ReadOnly Property IncludeLineItems As IQBBoolType
        ReadOnly Property ORTxnNoAccountQuery As IORTxnNoAccountQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ISalesOrderRet
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property BillAddress As IAddress
        ReadOnly Property ORSalesOrderLineRetList As IORSalesOrderLineRetList
        ReadOnly Property Subtotal As IQBAmountType
        ReadOnly Property SalesTaxTotal As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ISalesOrderRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ISalesOrderRet
    End Interface

    Public Interface ISalesOrPurchase
        ReadOnly Property AccountRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
    End Interface

    Public Interface ISalesReceiptLineRet
        ReadOnly Property ItemRef As IQBBaseRef
        ReadOnly Property Desc As IQBStringType
        ReadOnly Property ORRate As IORRate
        ReadOnly Property Quantity As IQBStringType
        ReadOnly Property Amount As IQBAmountType
    End Interface

    Public Interface ISalesReceiptQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
        ReadOnly Property IncludeLineItems As IQBBoolType
    End Interface

    Public Interface ISalesReceiptRet
        ReadOnly Property CustomerRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property TotalAmount As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property BillAddress As IAddress
        ReadOnly Property ORSalesReceiptLineRetList As IORSalesReceiptLineRetList
        ReadOnly Property Subtotal As IQBAmountType
        ReadOnly Property SalesTaxTotal As IQBAmountType
    End Interface

    Public Interface ISalesReceiptRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ISalesReceiptRet
    End Interface

    Public Interface ISalesTaxPaymentCheckQuery
        ReadOnly Property ORSalesTaxPaymentCheckQuery As IORSalesTaxPaymentCheckQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface ISalesTaxPaymentCheckRet
        ReadOnly Property PayeeEntityRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property Amount As IQBAmountType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property BankAccountRef As IQBBaseRef
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface ISalesTaxPaymentCheckRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As ISalesTaxPaymentCheckRet
    End Interface

    Public Interface ISubmenu
        ReadOnly Property MenuItemList As IMenuItemList
    End Interface

    Public Interface ISubscriptionDel
        ReadOnly Property SubscriberID As IQBStringType
        ReadOnly Property SubscriptionType As IQBENSubscriptionTypeType
    End Interface

    Public Interface ISubscriptionMsgSetRequest
        Inherits IQBBase
        Function AppendSubscriptionDelRq() As ISubscriptionDel
        Function AppendDataEventSubscriptionQueryRq() As IDataEventSubscriptionQuery
        Function AppendDataEventSubscriptionAddRq() As IDataEventSubscriptionAdd
        Function AppendUIEventSubscriptionAddRq() As IUIEventSubscriptionAdd
        Function AppendUIExtensionSubscriptionAddRq() As IUIExtensionSubscriptionAdd
    End Interface

    Public Interface ISubscriptionMsgSetResponse
        Inherits IQBBase
        ReadOnly Property ResponseList As IResponseList
    End Interface

    Public Interface ITotalBalanceFilter
        ReadOnly Property [Operator] As IQBENOperatorType
        ReadOnly Property Amount As IQBAmountType
    End Interface

    Public Interface ITxnDataExt
        ReadOnly Property TxnDataExtType As IQBENTxnDataExtTypeType
        ReadOnly Property TxnID As IQBIDType
    End Interface

    Public Interface ITxnDataExtWithMacro
        ReadOnly Property TxnDataExtType As IQBENTxnDataExtTypeType
        ReadOnly Property TxnID As IQBIDType
    End Interface

    Public Interface ITxnDateFilter
        ReadOnly Property FromTxnDate As IQBDateType
        ReadOnly Property ToTxnDate As IQBDateType
    End Interface

    Public Interface ITxnDateRangeFilter
        ReadOnly Property ORTxnDateRangeFilter As IORTxnDateRangeFilter
    End Interface

    Public Interface ITxnDisplayMod
        ReadOnly Property TxnDisplayModType As IQBENTxnDisplayModTypeType
        ReadOnly Property TxnID As IQBIDType
    End Interface

    Public Interface ITxnEvent
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property TxnEventType As IQBENTxnEventTypeType
    End Interface

    Public Interface ITxnEventSubscription
        ReadOnly Property TxnEventTypeList As IENTxnEventTypeList
        ReadOnly Property TxnEventOperationList As IENTxnEventOperationList
    End Interface

    Public Interface ITxnEventSubscriptionList
        Function Append() As ITxnEventSubscription
        ReadOnly Property Count As Integer
    End Interface

    Public Interface ITxnFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property EntityFilter As IEntityFilter
        ReadOnly Property ORRefNumberFilter As IORRefNumberFilter
        ReadOnly Property ORDateRangeFilter As IORDateRangeFilter
    End Interface

    Public Interface ITxnFilterNoAccount
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property EntityFilter As IEntityFilter
        ReadOnly Property ORRefNumberFilter As IORRefNumberFilter
        ReadOnly Property ORDateRangeFilter As IORDateRangeFilter
    End Interface

    Public Interface ITxnFilterWithItemFilter
        ReadOnly Property ItemFilter As IItemFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property EntityFilter As IEntityFilter
        ReadOnly Property ORRefNumberFilter As IORRefNumberFilter
        ReadOnly Property ORDateRangeFilter As IORDateRangeFilter
    End Interface

    Public Interface ITxnTypeID
        ReadOnly Property TxnType As IQBENTxnTypeType
        ReadOnly Property TxnID As IQBIDType
    End Interface

    Public Interface IUIEvent
        ReadOnly Property CompanyFilePath As IQBStringType
        ReadOnly Property HostInfo As IHostInfo
        ReadOnly Property CompanyFileEvent As ICompanyFileEvent
    End Interface

    Public Interface IUIEventSubscriptionAdd
        ReadOnly Property SubscriberID As IQBStringType
        ReadOnly Property COMCallbackInfo As ICOMCallbackInfo
        ReadOnly Property DeliveryPolicy As IQBENDeliveryPolicyType
        ReadOnly Property CompanyFileEventSubscription As ICompanyFileEventSubscription
    End Interface

    Public Interface IUIExtensionEvent
        ReadOnly Property CompanyFilePath As IQBStringType
        ReadOnly Property HostInfo As IHostInfo
        ReadOnly Property CurrentWindow As ICurrentWindow
        ReadOnly Property EventTag As IQBStringType
    End Interface

    Public Interface IUIExtensionSubscriptionAdd
        ReadOnly Property SubscriberID As IQBStringType
        ReadOnly Property COMCallbackInfo As ICOMCallbackInfo
        ReadOnly Property MenuExtensionSubscription As IMenuExtensionSubscription
    End Interface

    Public Interface IVendorCreditQuery
        ReadOnly Property ORTxnQuery As IORTxnQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IVendorCreditRet
        ReadOnly Property OpenAmount As IQBAmountType
        ReadOnly Property VendorRef As IQBBaseRef
        ReadOnly Property TxnID As IQBIDType
        ReadOnly Property TxnDate As IQBDateType
        ReadOnly Property CreditAmount As IQBAmountType
        ReadOnly Property RefNumber As IQBStringType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IVendorCreditRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IVendorCreditRet
    End Interface

    Public Interface IVendorListFilter
        ReadOnly Property MaxReturned As IQBIntType
        ReadOnly Property ORNameFilter As IORNameFilter
        ReadOnly Property TotalBalanceFilter As ITotalBalanceFilter
        ReadOnly Property FromModifiedDate As IQBDateTimeType
        ReadOnly Property ToModifiedDate As IQBDateTimeType
    End Interface

    Public Interface IVendorQuery
        ReadOnly Property ORVendorListQuery As IORVendorListQuery
        ReadOnly Property OwnerIDList As IBSTRList
    End Interface

    Public Interface IVendorRet
        ReadOnly Property CompanyName As IQBStringType
        ReadOnly Property Name As IQBStringType
        ReadOnly Property ListID As IQBIDType
        ReadOnly Property TimeCreated As IQBDateTimeType
        ReadOnly Property Balance As IQBAmountType
        ReadOnly Property DataExtRetList As IDataExtRetList
    End Interface

    Public Interface IVendorRetList
        ReadOnly Property Count As Integer
        Function GetAt(ByVal index As Integer) As IVendorRet
    End Interface

    Public Interface IQBENAddToMenuType
        Function GetValue() As ENAddToMenu
        Sub SetValue(ByVal val As ENAddToMenu)
    End Interface

    Public Enum ENAccountType
        atBank = 0
        atCreditCard = 1
    End Enum

    Public Enum ENAddToMenu
        atmFile = 0
    End Enum

    Public Enum ENAssignToObject
        atoCompany = 0
        atoInvoice = 1
        atoSalesOrder = 2
        atoCustomer = 3
        atoCheck = 4
        atoPurchaseOrder = 5
        atoBill = 6
        atoVendor = 7
        atoBillPaymentCheck = 8
        atoBillPaymentCreditCard = 9
        atoItem = 10
        atoAccount = 11
        atoCharge = 12
        atoCreditCardCharge = 13
        atoCreditCardCredit = 14
        atoCreditMemo = 15
        atoDeposit = 16
        atoEmployee = 17
        atoEstimate = 18
        atoInventoryAdjustment = 19
        atoItemReceipt = 20
        atoJournalEntry = 21
        atoOtherName = 22
        atoReceivePayment = 23
        atoSalesReceipt = 24
        atoSalesTaxPaymentCheck = 25
        atoVendorCredit = 26
    End Enum

    Public Enum ENCompanyFileEventOperation
        cfeoOpen = 0
        cfeoClose = 1
    End Enum

    Public Enum ENDataExtType
        dteSTR255TYPE = 0
        dteSTR1024TYPE = 1
    End Enum

    Public Enum ENDeliveryPolicy
        dpDeliverAlways = 0
    End Enum

    Public Enum ENListDataExtType
        ldetCustomer = 0
        ldetVendor = 1
        ldetItem = 2
        ldetAccount = 3
        ldetEmployee = 4
        ldetOtherName = 5
    End Enum

    Public Enum ENListDisplayModType
        ldmtCustomer = 0
        ldmtVendor = 1
        ldmtItem = 2
        ldmtAccount = 3
        ldmtEmployee = 4
        ldmtOtherName = 5
    End Enum

    Public Enum ENListEventOperation
        leoAdd = 0
    End Enum

    Public Enum ENListEventType
        letCustomer = 0
        letVendor = 1
        letItemDiscount = 2
        letItemFixedAsset = 3
        letItemGroup = 4
        letItemInventory = 5
        letItemInventoryAssembly = 6
        letItemNonInventory = 7
        letItemOtherCharge = 8
        letItemPayment = 9
        letItemSalesTax = 10
        letItemSalesTaxGroup = 11
        letItemService = 12
        letItemSubtotal = 13
        letAccount = 14
        letEmployee = 15
        letOtherName = 16
    End Enum

    Public Enum ENListType
        ltCustomer = 0
        ltVendor = 1
        ltItemDiscount = 2
        ltItemFixedAsset = 3
        ltItemGroup = 4
        ltItemInventory = 5
        ltItemInventoryAssembly = 6
        ltItemNonInventory = 7
        ltItemOtherCharge = 8
        ltItemPayment = 9
        ltItemSalesTax = 10
        ltItemSalesTaxGroup = 11
        ltItemService = 12
        ltItemSubtotal = 13
        ltAccount = 14
        ltEmployee = 15
        ltOtherName = 16
    End Enum

    Public Enum ENMatchCriterion
        mcStartsWith = 0
        mcContains = 1
        mcEndsWith = 2
    End Enum

    Public Enum ENORCurrentWindow
        orcwNone = 0
        orcwListWindow = 1
        orcwTxnWindow = 2
    End Enum

    Public Enum ENOREvent
        oreDataEventList = 0
        oreUIEvent = 1
        oreUIExtensionEvent = 2
    End Enum

    Public Enum ENORItemRet
        orirItemDiscountRet = 0
        orirItemFixedAssetRet = 1
        orirItemGroupRet = 2
        orirItemInventoryAssemblyRet = 3
        orirItemInventoryRet = 4
        orirItemNonInventoryRet = 5
        orirItemOtherChargeRet = 6
        orirItemPaymentRet = 7
        orirItemSalesTaxGroupRet = 8
        orirItemSalesTaxRet = 9
        orirItemServiceRet = 10
        orirItemSubtotalRet = 11
        orirNone = 12
    End Enum

    Public Enum ENORJournalLine
        orjlJournalCreditLine = 0
    End Enum

    Public Enum ENORListTxnEvent
        oreListEvent = 0
        oreTxnEvent = 1
    End Enum

    Public Enum ENORSalesPurchase
        orspSalesAndPurchase = 0
        orspSalesOrPurchase = 1
    End Enum

    Public Enum ENOpenMode
        omDontCare = 0
        omMultiUser = 1
        omSingleUser = 2
    End Enum

    Public Enum ENOperator
        oLessThan = 0
        oLessThanEqual = 1
        oEqual = 2
        oGreaterThanEqual = 3
        oGreaterThan = 4
    End Enum

    Public Enum ENOtherDataExtType
        odetCompany = 0
    End Enum

    Public Enum ENRqOnError
        roeContinue = 0
        roeStop = 1
        roeRollback = 2
    End Enum

    Public Enum ENSubscriptionType
        stData = 0
        stUI = 1
        stUIExtension = 2
    End Enum

    Public Enum ENTrackLostEvents
        tleNone = 0
    End Enum

    Public Enum ENTxnDataExtType
        dettInvoice = 0
        dettSalesOrder = 1
        dettCheck = 2
        dettPurchaseOrder = 3
        dettBill = 4
        dettBillPaymentCheck = 5
        dettBillPaymentCreditCard = 6
        dettCreditCardCharge = 7
        dettCreditCardCredit = 8
        dettCreditMemo = 9
        dettDeposit = 10
        dettEstimate = 11
        dettInventoryAdjustment = 12
        dettItemReceipt = 13
        dettJournalEntry = 14
        dettReceivePayment = 15
        dettSalesReceipt = 16
        dettSalesTaxPaymentCheck = 17
        dettVendorCredit = 18
    End Enum

    Public Enum ENTxnDisplayModType
        tdmtInvoice = 0
        tdmtSalesOrder = 1
        tdmtCheck = 2
        tdmtPurchaseOrder = 3
        tdmtBill = 4
        tdmtBillPaymentCheck = 5
        tdmtBillPaymentCreditCard = 6
        tdmtCreditMemo = 7
        tdmtCreditCardCharge = 8
        tdmtCreditCardCredit = 9
        tdmtDeposit = 10
        tdmtEstimate = 11
        tdmtInventoryAdjustment = 12
        tdmtItemReceipt = 13
        tdmtJournalEntry = 14
        tdmtReceivePayment = 15
        tdmtSalesReceipt = 16
        tdmtSalesTaxPaymentCheck = 17
        tdmtVendorCredit = 18
    End Enum

    Public Enum ENTxnEventOperation
        teoAdd = 0
    End Enum

    Public Enum ENTxnEventType
        tetInvoice = 0
        tetSalesOrder = 1
        tetCheck = 2
        tetPurchaseOrder = 3
        tetBill = 4
        tetBillPaymentCheck = 5
        tetBillPaymentCreditCard = 6
        tetCreditCardCharge = 7
        tetCreditCardCredit = 8
        tetCreditMemo = 9
        tetDeposit = 10
        tetEstimate = 11
        tetInventoryAdjustment = 12
        tetItemReceipt = 13
        tetJournalEntry = 14
        tetReceivePayment = 15
        tetSalesReceipt = 16
        tetSalesTaxPaymentCheck = 17
        tetVendorCredit = 18
    End Enum

    Public Enum ENTxnType
        ttInvoice = 0
        ttSalesOrder = 1
        ttCheck = 2
        ttPurchaseOrder = 3
        ttBill = 4
        ttBillPaymentCheck = 5
        ttBillPaymentCreditCard = 6
        ttCreditCardCharge = 7
        ttCreditCardCredit = 8
        ttCreditMemo = 9
        ttDeposit = 10
        ttEstimate = 11
        ttInventoryAdjustment = 12
        ttItemReceipt = 13
        ttJournalEntry = 14
        ttReceivePayment = 15
        ttSalesReceipt = 16
        ttSalesTaxPaymentCheck = 17
        ttVendorCredit = 18
    End Enum

End Namespace
