' Stand-in for QuickBooks' SDK library QBFC5Lib: which member of QBNode, QBList and QBValue (Nodes.vb) answers
' each interface member. Generated from Interfaces.vb.

Namespace QBFC5Lib

    Partial Public Class QBNode
        Implements IAccountListFilter, IAccountQuery, IAccountRet, IAddress, IBillFilter, IBillPaymentCheckQuery, IBillPaymentCheckRet, IBillPaymentCreditCardQuery, IBillPaymentCreditCardRet, IBillQuery, IBillRet, ICheckQuery, ICheckRet, ICOMCallbackInfo, ICompanyFileEvent, ICompanyFileEventSubscription, ICompanyQuery, ICompanyRet, ICreditCardChargeQuery, ICreditCardChargeRet, ICreditCardCreditQuery, ICreditCardCreditRet, ICreditMemoLineRet, ICreditMemoQuery, ICreditMemoRet, ICurrentWindow, ICustomerListFilter, ICustomerQuery, ICustomerRet, IDataEvent, IDataEventSubscriptionAdd, IDataEventSubscriptionQuery, IDataEventSubscriptionRet, IDataExtAdd, IDataExtDefAdd, IDataExtDefMod, IDataExtMod, IDataExtRet, IDepositFilter, IDepositQuery, IDepositRet, IEmployeeQuery, IEmployeeRet, IEntityFilter, IEstimateLineRet, IEstimateQuery, IEstimateRet, IEventsMsgSet, IHostInfo, IInventoryAdjustmentQuery, IInventoryAdjustmentRet, IInvoiceFilter, IInvoiceLineRet, IInvoiceQuery, IInvoiceRet, IItemDiscountRet, IItemFilter, IItemFixedAssetRet, IItemGroupRet, IItemInventoryAssemblyRet, IItemInventoryRet, IItemNonInventoryRet, IItemOtherChargeRet, IItemPaymentRet, IItemQuery, IItemReceiptQuery, IItemReceiptRet, IItemSalesTaxGroupRet, IItemSalesTaxRet, IItemServiceRet, IItemSubtotalRet, IJournalCreditLine, IJournalEntryQuery, IJournalEntryRet, IListDataExt, IListDisplayMod, IListEvent, IListEventSubscription, IListFilter, IListTypeID, IMenuExtensionSubscription, IMenuItem, IMsgSetRequest, IMsgSetResponse, INameFilter, IORAccountListQuery, IORBillQuery, IORCreditMemoLineRet, IORCurrentWindow, IORCustomerListQuery, IORDateRangeFilter, IORDepositQuery, IOREntityFilter, IOREstimateLineRet, IOREvent, IORInventoryAdjustmentQuery, IORInvoiceLineRet, IORInvoiceQuery, IORItemFilter, IORItemRet, IORJournalLine, IORListQuery, IORListTxn, IORListTxnEvent, IORListTxnWithMacro, IORMarkupRate, IORMenuSubmenu, IORNameFilter, IORProgCLSID, IORPurchaseOrderLineRet, IORRate, IORRefNumberFilter, IORSalesOrderLineRet, IORSalesPurchase, IORSalesReceiptLineRet, IORSalesTaxPaymentCheckQuery, IORTxnDateRangeFilter, IORTxnNoAccountQuery, IORTxnQuery, IORVendorListQuery, IOtherNameQuery, IOtherNameRet, IPurchaseOrderLineRet, IPurchaseOrderQuery, IPurchaseOrderRet, IQBBase, IQBBaseRef, IReceivePaymentQuery, IReceivePaymentRet, IRefNumberFilter, IRequest, IResponse, IRqMsgSetAttributes, ISalesAndPurchase, ISalesOrderLineRet, ISalesOrderQuery, ISalesOrderRet, ISalesOrPurchase, ISalesReceiptLineRet, ISalesReceiptQuery, ISalesReceiptRet, ISalesTaxPaymentCheckQuery, ISalesTaxPaymentCheckRet, ISubmenu, ISubscriptionDel, ISubscriptionMsgSetRequest, ISubscriptionMsgSetResponse, ITotalBalanceFilter, ITxnDataExt, ITxnDataExtWithMacro, ITxnDateFilter, ITxnDateRangeFilter, ITxnDisplayMod, ITxnEvent, ITxnEventSubscription, ITxnFilter, ITxnFilterNoAccount, ITxnFilterWithItemFilter, ITxnTypeID, IUIEvent, IUIEventSubscriptionAdd, IUIExtensionEvent, IUIExtensionSubscriptionAdd, IVendorCreditQuery, IVendorCreditRet, IVendorListFilter, IVendorQuery, IVendorRet
        Public ReadOnly Property MaxReturned As IQBIntType Implements IAccountListFilter.MaxReturned, IBillFilter.MaxReturned, ICustomerListFilter.MaxReturned, IDepositFilter.MaxReturned, IInvoiceFilter.MaxReturned, IListFilter.MaxReturned, ITxnFilter.MaxReturned, ITxnFilterNoAccount.MaxReturned, ITxnFilterWithItemFilter.MaxReturned, IVendorListFilter.MaxReturned
            Get
                Return Val("MaxReturned")
            End Get
        End Property
        Public ReadOnly Property ORNameFilter As IORNameFilter Implements IAccountListFilter.ORNameFilter, ICustomerListFilter.ORNameFilter, IListFilter.ORNameFilter, IVendorListFilter.ORNameFilter
            Get
                Return Kid("ORNameFilter")
            End Get
        End Property
        Public ReadOnly Property ORAccountListQuery As IORAccountListQuery Implements IAccountQuery.ORAccountListQuery
            Get
                Return Kid("ORAccountListQuery")
            End Get
        End Property
        Public ReadOnly Property OwnerIDList As IBSTRList Implements IAccountQuery.OwnerIDList, IBillPaymentCheckQuery.OwnerIDList, IBillPaymentCreditCardQuery.OwnerIDList, IBillQuery.OwnerIDList, ICheckQuery.OwnerIDList, ICompanyQuery.OwnerIDList, ICreditCardChargeQuery.OwnerIDList, ICreditCardCreditQuery.OwnerIDList, ICreditMemoQuery.OwnerIDList, ICustomerQuery.OwnerIDList, IDepositQuery.OwnerIDList, IEmployeeQuery.OwnerIDList, IEstimateQuery.OwnerIDList, IInventoryAdjustmentQuery.OwnerIDList, IInvoiceQuery.OwnerIDList, IItemQuery.OwnerIDList, IItemReceiptQuery.OwnerIDList, IJournalEntryQuery.OwnerIDList, IOtherNameQuery.OwnerIDList, IPurchaseOrderQuery.OwnerIDList, IReceivePaymentQuery.OwnerIDList, ISalesOrderQuery.OwnerIDList, ISalesReceiptQuery.OwnerIDList, ISalesTaxPaymentCheckQuery.OwnerIDList, IVendorCreditQuery.OwnerIDList, IVendorQuery.OwnerIDList
            Get
                Return Lst("OwnerIDList")
            End Get
        End Property
        Public ReadOnly Property Balance As IQBAmountType Implements IAccountRet.Balance, ICustomerRet.Balance, IVendorRet.Balance
            Get
                Return Val("Balance")
            End Get
        End Property
        Public ReadOnly Property AccountType As IQBENAccountTypeType Implements IAccountRet.AccountType
            Get
                Return Val("AccountType")
            End Get
        End Property
        Public ReadOnly Property Name As IQBStringType Implements IAccountRet.Name, ICustomerRet.Name, IEmployeeRet.Name, IItemDiscountRet.Name, IItemFixedAssetRet.Name, IItemGroupRet.Name, IItemInventoryAssemblyRet.Name, IItemInventoryRet.Name, IItemNonInventoryRet.Name, IItemOtherChargeRet.Name, IItemPaymentRet.Name, IItemSalesTaxGroupRet.Name, IItemSalesTaxRet.Name, IItemServiceRet.Name, IItemSubtotalRet.Name, INameFilter.Name, IOtherNameRet.Name, IVendorRet.Name
            Get
                Return Val("Name")
            End Get
        End Property
        Public ReadOnly Property ListID As IQBIDType Implements IAccountRet.ListID, ICustomerRet.ListID, IEmployeeRet.ListID, IItemDiscountRet.ListID, IItemFixedAssetRet.ListID, IItemGroupRet.ListID, IItemInventoryAssemblyRet.ListID, IItemInventoryRet.ListID, IItemNonInventoryRet.ListID, IItemOtherChargeRet.ListID, IItemPaymentRet.ListID, IItemSalesTaxGroupRet.ListID, IItemSalesTaxRet.ListID, IItemServiceRet.ListID, IItemSubtotalRet.ListID, IListDisplayMod.ListID, IListEvent.ListID, IListTypeID.ListID, IOtherNameRet.ListID, IQBBaseRef.ListID, IVendorRet.ListID
            Get
                Return Val("ListID")
            End Get
        End Property
        Public ReadOnly Property AccountNumber As IQBStringType Implements IAccountRet.AccountNumber
            Get
                Return Val("AccountNumber")
            End Get
        End Property
        Public ReadOnly Property TimeCreated As IQBDateTimeType Implements IAccountRet.TimeCreated, ICustomerRet.TimeCreated, IEmployeeRet.TimeCreated, IOtherNameRet.TimeCreated, IVendorRet.TimeCreated
            Get
                Return Val("TimeCreated")
            End Get
        End Property
        Public ReadOnly Property Desc As IQBStringType Implements IAccountRet.Desc, ICreditMemoLineRet.Desc, IEstimateLineRet.Desc, IInvoiceLineRet.Desc, IPurchaseOrderLineRet.Desc, ISalesOrderLineRet.Desc, ISalesOrPurchase.Desc, ISalesReceiptLineRet.Desc
            Get
                Return Val("Desc")
            End Get
        End Property
        Public ReadOnly Property DataExtRetList As IDataExtRetList Implements IAccountRet.DataExtRetList, IBillPaymentCheckRet.DataExtRetList, IBillPaymentCreditCardRet.DataExtRetList, IBillRet.DataExtRetList, ICheckRet.DataExtRetList, ICompanyRet.DataExtRetList, ICreditCardChargeRet.DataExtRetList, ICreditCardCreditRet.DataExtRetList, ICreditMemoRet.DataExtRetList, ICustomerRet.DataExtRetList, IDepositRet.DataExtRetList, IEmployeeRet.DataExtRetList, IEstimateRet.DataExtRetList, IInventoryAdjustmentRet.DataExtRetList, IInvoiceRet.DataExtRetList, IItemDiscountRet.DataExtRetList, IItemFixedAssetRet.DataExtRetList, IItemGroupRet.DataExtRetList, IItemInventoryAssemblyRet.DataExtRetList, IItemInventoryRet.DataExtRetList, IItemNonInventoryRet.DataExtRetList, IItemOtherChargeRet.DataExtRetList, IItemPaymentRet.DataExtRetList, IItemReceiptRet.DataExtRetList, IItemSalesTaxGroupRet.DataExtRetList, IItemSalesTaxRet.DataExtRetList, IItemServiceRet.DataExtRetList, IItemSubtotalRet.DataExtRetList, IJournalEntryRet.DataExtRetList, IOtherNameRet.DataExtRetList, IPurchaseOrderRet.DataExtRetList, IReceivePaymentRet.DataExtRetList, ISalesOrderRet.DataExtRetList, ISalesReceiptRet.DataExtRetList, ISalesTaxPaymentCheckRet.DataExtRetList, IVendorCreditRet.DataExtRetList, IVendorRet.DataExtRetList
            Get
                Return Lst("DataExtRetList")
            End Get
        End Property
        Public ReadOnly Property Addr1 As IQBStringType Implements IAddress.Addr1
            Get
                Return Val("Addr1")
            End Get
        End Property
        Public ReadOnly Property Addr2 As IQBStringType Implements IAddress.Addr2
            Get
                Return Val("Addr2")
            End Get
        End Property
        Public ReadOnly Property Addr3 As IQBStringType Implements IAddress.Addr3
            Get
                Return Val("Addr3")
            End Get
        End Property
        Public ReadOnly Property Addr4 As IQBStringType Implements IAddress.Addr4
            Get
                Return Val("Addr4")
            End Get
        End Property
        Public ReadOnly Property City As IQBStringType Implements IAddress.City
            Get
                Return Val("City")
            End Get
        End Property
        Public ReadOnly Property State As IQBStringType Implements IAddress.State
            Get
                Return Val("State")
            End Get
        End Property
        Public ReadOnly Property PostalCode As IQBStringType Implements IAddress.PostalCode
            Get
                Return Val("PostalCode")
            End Get
        End Property
        Public ReadOnly Property Country As IQBStringType Implements IAddress.Country
            Get
                Return Val("Country")
            End Get
        End Property
        Public ReadOnly Property EntityFilter As IEntityFilter Implements IBillFilter.EntityFilter, IDepositFilter.EntityFilter, IInvoiceFilter.EntityFilter, ITxnFilter.EntityFilter, ITxnFilterNoAccount.EntityFilter, ITxnFilterWithItemFilter.EntityFilter
            Get
                Return Kid("EntityFilter")
            End Get
        End Property
        Public ReadOnly Property ORRefNumberFilter As IORRefNumberFilter Implements IBillFilter.ORRefNumberFilter, IInvoiceFilter.ORRefNumberFilter, ITxnFilter.ORRefNumberFilter, ITxnFilterNoAccount.ORRefNumberFilter, ITxnFilterWithItemFilter.ORRefNumberFilter
            Get
                Return Kid("ORRefNumberFilter")
            End Get
        End Property
        Public ReadOnly Property ORDateRangeFilter As IORDateRangeFilter Implements IBillFilter.ORDateRangeFilter, IDepositFilter.ORDateRangeFilter, IInvoiceFilter.ORDateRangeFilter, ITxnFilter.ORDateRangeFilter, ITxnFilterNoAccount.ORDateRangeFilter, ITxnFilterWithItemFilter.ORDateRangeFilter
            Get
                Return Kid("ORDateRangeFilter")
            End Get
        End Property
        Public ReadOnly Property ORTxnQuery As IORTxnQuery Implements IBillPaymentCheckQuery.ORTxnQuery, IBillPaymentCreditCardQuery.ORTxnQuery, ICheckQuery.ORTxnQuery, ICreditCardChargeQuery.ORTxnQuery, ICreditCardCreditQuery.ORTxnQuery, ICreditMemoQuery.ORTxnQuery, IEstimateQuery.ORTxnQuery, IItemReceiptQuery.ORTxnQuery, IJournalEntryQuery.ORTxnQuery, IPurchaseOrderQuery.ORTxnQuery, IReceivePaymentQuery.ORTxnQuery, ISalesReceiptQuery.ORTxnQuery, IVendorCreditQuery.ORTxnQuery
            Get
                Return Kid("ORTxnQuery")
            End Get
        End Property
        Public ReadOnly Property PayeeEntityRef As IQBBaseRef Implements IBillPaymentCheckRet.PayeeEntityRef, IBillPaymentCreditCardRet.PayeeEntityRef, ICheckRet.PayeeEntityRef, ICreditCardChargeRet.PayeeEntityRef, ICreditCardCreditRet.PayeeEntityRef, ISalesTaxPaymentCheckRet.PayeeEntityRef
            Get
                Return Kid("PayeeEntityRef")
            End Get
        End Property
        Public ReadOnly Property TxnID As IQBIDType Implements IBillPaymentCheckRet.TxnID, IBillPaymentCreditCardRet.TxnID, IBillRet.TxnID, ICheckRet.TxnID, ICreditCardChargeRet.TxnID, ICreditCardCreditRet.TxnID, ICreditMemoRet.TxnID, IDepositRet.TxnID, IEstimateRet.TxnID, IInventoryAdjustmentRet.TxnID, IInvoiceRet.TxnID, IItemReceiptRet.TxnID, IJournalEntryRet.TxnID, IPurchaseOrderRet.TxnID, IReceivePaymentRet.TxnID, ISalesOrderRet.TxnID, ISalesReceiptRet.TxnID, ISalesTaxPaymentCheckRet.TxnID, ITxnDataExt.TxnID, ITxnDataExtWithMacro.TxnID, ITxnDisplayMod.TxnID, ITxnEvent.TxnID, ITxnTypeID.TxnID, IVendorCreditRet.TxnID
            Get
                Return Val("TxnID")
            End Get
        End Property
        Public ReadOnly Property Amount As IQBAmountType Implements IBillPaymentCheckRet.Amount, IBillPaymentCreditCardRet.Amount, ICheckRet.Amount, ICreditCardChargeRet.Amount, ICreditCardCreditRet.Amount, ICreditMemoLineRet.Amount, IEstimateLineRet.Amount, IInvoiceLineRet.Amount, IJournalCreditLine.Amount, IPurchaseOrderLineRet.Amount, ISalesOrderLineRet.Amount, ISalesReceiptLineRet.Amount, ISalesTaxPaymentCheckRet.Amount, ITotalBalanceFilter.Amount
            Get
                Return Val("Amount")
            End Get
        End Property
        Public ReadOnly Property TxnDate As IQBDateType Implements IBillPaymentCheckRet.TxnDate, IBillPaymentCreditCardRet.TxnDate, IBillRet.TxnDate, ICheckRet.TxnDate, ICreditCardChargeRet.TxnDate, ICreditCardCreditRet.TxnDate, ICreditMemoRet.TxnDate, IDepositRet.TxnDate, IEstimateRet.TxnDate, IInventoryAdjustmentRet.TxnDate, IInvoiceRet.TxnDate, IItemReceiptRet.TxnDate, IJournalEntryRet.TxnDate, IPurchaseOrderRet.TxnDate, IReceivePaymentRet.TxnDate, ISalesOrderRet.TxnDate, ISalesReceiptRet.TxnDate, ISalesTaxPaymentCheckRet.TxnDate, IVendorCreditRet.TxnDate
            Get
                Return Val("TxnDate")
            End Get
        End Property
        Public ReadOnly Property BankAccountRef As IQBBaseRef Implements IBillPaymentCheckRet.BankAccountRef, ISalesTaxPaymentCheckRet.BankAccountRef
            Get
                Return Kid("BankAccountRef")
            End Get
        End Property
        Public ReadOnly Property RefNumber As IQBStringType Implements IBillPaymentCheckRet.RefNumber, IBillPaymentCreditCardRet.RefNumber, IBillRet.RefNumber, ICheckRet.RefNumber, ICreditCardChargeRet.RefNumber, ICreditCardCreditRet.RefNumber, ICreditMemoRet.RefNumber, IEstimateRet.RefNumber, IInventoryAdjustmentRet.RefNumber, IInvoiceRet.RefNumber, IItemReceiptRet.RefNumber, IJournalEntryRet.RefNumber, IPurchaseOrderRet.RefNumber, IReceivePaymentRet.RefNumber, IRefNumberFilter.RefNumber, ISalesOrderRet.RefNumber, ISalesReceiptRet.RefNumber, ISalesTaxPaymentCheckRet.RefNumber, IVendorCreditRet.RefNumber
            Get
                Return Val("RefNumber")
            End Get
        End Property
        Public ReadOnly Property CreditCardAccountRef As IQBBaseRef Implements IBillPaymentCreditCardRet.CreditCardAccountRef
            Get
                Return Kid("CreditCardAccountRef")
            End Get
        End Property
        Public ReadOnly Property ORBillQuery As IORBillQuery Implements IBillQuery.ORBillQuery
            Get
                Return Kid("ORBillQuery")
            End Get
        End Property
        Public ReadOnly Property IsPaid As IQBBoolType Implements IBillRet.IsPaid, IInvoiceRet.IsPaid
            Get
                Return Val("IsPaid")
            End Get
        End Property
        Public ReadOnly Property VendorRef As IQBBaseRef Implements IBillRet.VendorRef, IItemReceiptRet.VendorRef, IPurchaseOrderRet.VendorRef, IVendorCreditRet.VendorRef
            Get
                Return Kid("VendorRef")
            End Get
        End Property
        Public ReadOnly Property AmountDue As IQBAmountType Implements IBillRet.AmountDue
            Get
                Return Val("AmountDue")
            End Get
        End Property
        Public ReadOnly Property AccountRef As IQBBaseRef Implements ICheckRet.AccountRef, ICreditCardChargeRet.AccountRef, ICreditCardCreditRet.AccountRef, IInventoryAdjustmentRet.AccountRef, IItemDiscountRet.AccountRef, ISalesOrPurchase.AccountRef
            Get
                Return Kid("AccountRef")
            End Get
        End Property
        Public ReadOnly Property AppName As IQBStringType Implements ICOMCallbackInfo.AppName
            Get
                Return Val("AppName")
            End Get
        End Property
        Public ReadOnly Property ORProgCLSID As IORProgCLSID Implements ICOMCallbackInfo.ORProgCLSID
            Get
                Return Kid("ORProgCLSID")
            End Get
        End Property
        Public ReadOnly Property CompanyFileEventOperation As IQBENCompanyFileEventOperationType Implements ICompanyFileEvent.CompanyFileEventOperation
            Get
                Return Val("CompanyFileEventOperation")
            End Get
        End Property
        Public ReadOnly Property CompanyFileEventOperationList As IENCompanyFileEventOperationList Implements ICompanyFileEventSubscription.CompanyFileEventOperationList
            Get
                Return Lst("CompanyFileEventOperationList")
            End Get
        End Property
        Public ReadOnly Property IsSampleCompany As IQBBoolType Implements ICompanyRet.IsSampleCompany
            Get
                Return Val("IsSampleCompany")
            End Get
        End Property
        Public ReadOnly Property CompanyName As IQBStringType Implements ICompanyRet.CompanyName, ICustomerRet.CompanyName, IOtherNameRet.CompanyName, IVendorRet.CompanyName
            Get
                Return Val("CompanyName")
            End Get
        End Property
        Public ReadOnly Property ItemRef As IQBBaseRef Implements ICreditMemoLineRet.ItemRef, IEstimateLineRet.ItemRef, IInvoiceLineRet.ItemRef, IPurchaseOrderLineRet.ItemRef, ISalesOrderLineRet.ItemRef, ISalesReceiptLineRet.ItemRef
            Get
                Return Kid("ItemRef")
            End Get
        End Property
        Public ReadOnly Property ORRate As IORRate Implements ICreditMemoLineRet.ORRate, IEstimateLineRet.ORRate, IInvoiceLineRet.ORRate, ISalesOrderLineRet.ORRate, ISalesReceiptLineRet.ORRate
            Get
                Return Kid("ORRate")
            End Get
        End Property
        Public ReadOnly Property Quantity As IQBStringType Implements ICreditMemoLineRet.Quantity, IEstimateLineRet.Quantity, IInvoiceLineRet.Quantity, IPurchaseOrderLineRet.Quantity, ISalesOrderLineRet.Quantity, ISalesReceiptLineRet.Quantity
            Get
                Return Val("Quantity")
            End Get
        End Property
        Public ReadOnly Property IncludeLineItems As IQBBoolType Implements ICreditMemoQuery.IncludeLineItems, IEstimateQuery.IncludeLineItems, IInvoiceQuery.IncludeLineItems, IJournalEntryQuery.IncludeLineItems, IPurchaseOrderQuery.IncludeLineItems, ISalesOrderQuery.IncludeLineItems, ISalesReceiptQuery.IncludeLineItems
            Get
                Return Val("IncludeLineItems")
            End Get
        End Property
        Public ReadOnly Property TotalAmount As IQBAmountType Implements ICreditMemoRet.TotalAmount, IEstimateRet.TotalAmount, IItemReceiptRet.TotalAmount, IPurchaseOrderRet.TotalAmount, IReceivePaymentRet.TotalAmount, ISalesOrderRet.TotalAmount, ISalesReceiptRet.TotalAmount
            Get
                Return Val("TotalAmount")
            End Get
        End Property
        Public ReadOnly Property CustomerRef As IQBBaseRef Implements ICreditMemoRet.CustomerRef, IEstimateRet.CustomerRef, IInventoryAdjustmentRet.CustomerRef, IInvoiceRet.CustomerRef, IPurchaseOrderLineRet.CustomerRef, IReceivePaymentRet.CustomerRef, ISalesOrderRet.CustomerRef, ISalesReceiptRet.CustomerRef
            Get
                Return Kid("CustomerRef")
            End Get
        End Property
        Public ReadOnly Property BillAddress As IAddress Implements ICreditMemoRet.BillAddress, IEstimateRet.BillAddress, IInvoiceRet.BillAddress, ISalesOrderRet.BillAddress, ISalesReceiptRet.BillAddress
            Get
                Return Kid("BillAddress")
            End Get
        End Property
        Public ReadOnly Property ORCreditMemoLineRetList As IORCreditMemoLineRetList Implements ICreditMemoRet.ORCreditMemoLineRetList
            Get
                Return Lst("ORCreditMemoLineRetList")
            End Get
        End Property
        Public ReadOnly Property Subtotal As IQBAmountType Implements ICreditMemoRet.Subtotal, IEstimateRet.Subtotal, IInvoiceRet.Subtotal, ISalesOrderRet.Subtotal, ISalesReceiptRet.Subtotal
            Get
                Return Val("Subtotal")
            End Get
        End Property
        Public ReadOnly Property SalesTaxTotal As IQBAmountType Implements ICreditMemoRet.SalesTaxTotal, IEstimateRet.SalesTaxTotal, IInvoiceRet.SalesTaxTotal, ISalesOrderRet.SalesTaxTotal, ISalesReceiptRet.SalesTaxTotal
            Get
                Return Val("SalesTaxTotal")
            End Get
        End Property
        Public ReadOnly Property ORCurrentWindow As IORCurrentWindow Implements ICurrentWindow.ORCurrentWindow
            Get
                Return Kid("ORCurrentWindow")
            End Get
        End Property
        Public ReadOnly Property TotalBalanceFilter As ITotalBalanceFilter Implements ICustomerListFilter.TotalBalanceFilter, IVendorListFilter.TotalBalanceFilter
            Get
                Return Kid("TotalBalanceFilter")
            End Get
        End Property
        Public ReadOnly Property FromModifiedDate As IQBDateTimeType Implements ICustomerListFilter.FromModifiedDate, IListFilter.FromModifiedDate, IVendorListFilter.FromModifiedDate
            Get
                Return Val("FromModifiedDate")
            End Get
        End Property
        Public ReadOnly Property ToModifiedDate As IQBDateTimeType Implements ICustomerListFilter.ToModifiedDate, IListFilter.ToModifiedDate, IVendorListFilter.ToModifiedDate
            Get
                Return Val("ToModifiedDate")
            End Get
        End Property
        Public ReadOnly Property ORCustomerListQuery As IORCustomerListQuery Implements ICustomerQuery.ORCustomerListQuery
            Get
                Return Kid("ORCustomerListQuery")
            End Get
        End Property
        Public ReadOnly Property TotalBalance As IQBAmountType Implements ICustomerRet.TotalBalance
            Get
                Return Val("TotalBalance")
            End Get
        End Property
        Public ReadOnly Property FullName As IQBStringType Implements ICustomerRet.FullName, IItemDiscountRet.FullName, IItemInventoryAssemblyRet.FullName, IItemInventoryRet.FullName, IItemNonInventoryRet.FullName, IItemOtherChargeRet.FullName, IItemServiceRet.FullName, IQBBaseRef.FullName
            Get
                Return Val("FullName")
            End Get
        End Property
        Public ReadOnly Property ORListTxnEvent As IORListTxnEvent Implements IDataEvent.ORListTxnEvent
            Get
                Return Kid("ORListTxnEvent")
            End Get
        End Property
        Public ReadOnly Property CompanyFilePath As IQBStringType Implements IDataEvent.CompanyFilePath, IUIEvent.CompanyFilePath, IUIExtensionEvent.CompanyFilePath
            Get
                Return Val("CompanyFilePath")
            End Get
        End Property
        Public ReadOnly Property HostInfo As IHostInfo Implements IDataEvent.HostInfo, IUIEvent.HostInfo, IUIExtensionEvent.HostInfo
            Get
                Return Kid("HostInfo")
            End Get
        End Property
        Public ReadOnly Property SubscriberID As IQBStringType Implements IDataEventSubscriptionAdd.SubscriberID, IDataEventSubscriptionQuery.SubscriberID, ISubscriptionDel.SubscriberID, IUIEventSubscriptionAdd.SubscriberID, IUIExtensionSubscriptionAdd.SubscriberID
            Get
                Return Val("SubscriberID")
            End Get
        End Property
        Public ReadOnly Property COMCallbackInfo As ICOMCallbackInfo Implements IDataEventSubscriptionAdd.COMCallbackInfo, IDataEventSubscriptionRet.COMCallbackInfo, IUIEventSubscriptionAdd.COMCallbackInfo, IUIExtensionSubscriptionAdd.COMCallbackInfo
            Get
                Return Kid("COMCallbackInfo")
            End Get
        End Property
        Public ReadOnly Property DeliveryPolicy As IQBENDeliveryPolicyType Implements IDataEventSubscriptionAdd.DeliveryPolicy, IUIEventSubscriptionAdd.DeliveryPolicy
            Get
                Return Val("DeliveryPolicy")
            End Get
        End Property
        Public ReadOnly Property TrackLostEvents As IQBENTrackLostEventsType Implements IDataEventSubscriptionAdd.TrackLostEvents
            Get
                Return Val("TrackLostEvents")
            End Get
        End Property
        Public ReadOnly Property DeliverOwnEvents As IQBBoolType Implements IDataEventSubscriptionAdd.DeliverOwnEvents
            Get
                Return Val("DeliverOwnEvents")
            End Get
        End Property
        Public ReadOnly Property ListEventSubscriptionList As IListEventSubscriptionList Implements IDataEventSubscriptionAdd.ListEventSubscriptionList
            Get
                Return Lst("ListEventSubscriptionList")
            End Get
        End Property
        Public ReadOnly Property TxnEventSubscriptionList As ITxnEventSubscriptionList Implements IDataEventSubscriptionAdd.TxnEventSubscriptionList
            Get
                Return Lst("TxnEventSubscriptionList")
            End Get
        End Property
        Public ReadOnly Property OwnerID As IQBGUIDType Implements IDataExtAdd.OwnerID, IDataExtDefAdd.OwnerID, IDataExtDefMod.OwnerID, IDataExtMod.OwnerID
            Get
                Return Val("OwnerID")
            End Get
        End Property
        Public ReadOnly Property DataExtName As IQBStringType Implements IDataExtAdd.DataExtName, IDataExtDefAdd.DataExtName, IDataExtDefMod.DataExtName, IDataExtMod.DataExtName, IDataExtRet.DataExtName
            Get
                Return Val("DataExtName")
            End Get
        End Property
        Public ReadOnly Property DataExtValue As IQBStringType Implements IDataExtAdd.DataExtValue, IDataExtMod.DataExtValue, IDataExtRet.DataExtValue
            Get
                Return Val("DataExtValue")
            End Get
        End Property
        Public ReadOnly Property ORListTxnWithMacro As IORListTxnWithMacro Implements IDataExtAdd.ORListTxnWithMacro
            Get
                Return Kid("ORListTxnWithMacro")
            End Get
        End Property
        Public ReadOnly Property DataExtType As IQBENDataExtTypeType Implements IDataExtDefAdd.DataExtType
            Get
                Return Val("DataExtType")
            End Get
        End Property
        Public ReadOnly Property AssignToObjectList As IENAssignToObjectList Implements IDataExtDefAdd.AssignToObjectList, IDataExtDefMod.AssignToObjectList
            Get
                Return Lst("AssignToObjectList")
            End Get
        End Property
        Public ReadOnly Property ORListTxn As IORListTxn Implements IDataExtMod.ORListTxn
            Get
                Return Kid("ORListTxn")
            End Get
        End Property
        Public ReadOnly Property ORDepositQuery As IORDepositQuery Implements IDepositQuery.ORDepositQuery
            Get
                Return Kid("ORDepositQuery")
            End Get
        End Property
        Public ReadOnly Property Memo As IQBStringType Implements IDepositRet.Memo
            Get
                Return Val("Memo")
            End Get
        End Property
        Public ReadOnly Property DepositTotal As IQBAmountType Implements IDepositRet.DepositTotal
            Get
                Return Val("DepositTotal")
            End Get
        End Property
        Public ReadOnly Property DepositToAccountRef As IQBBaseRef Implements IDepositRet.DepositToAccountRef
            Get
                Return Kid("DepositToAccountRef")
            End Get
        End Property
        Public ReadOnly Property ORListQuery As IORListQuery Implements IEmployeeQuery.ORListQuery, IItemQuery.ORListQuery, IOtherNameQuery.ORListQuery
            Get
                Return Kid("ORListQuery")
            End Get
        End Property
        Public ReadOnly Property Phone As IQBStringType Implements IEmployeeRet.Phone, IOtherNameRet.Phone
            Get
                Return Val("Phone")
            End Get
        End Property
        Public ReadOnly Property BirthDate As IQBDateType Implements IEmployeeRet.BirthDate
            Get
                Return Val("BirthDate")
            End Get
        End Property
        Public ReadOnly Property OREntityFilter As IOREntityFilter Implements IEntityFilter.OREntityFilter
            Get
                Return Kid("OREntityFilter")
            End Get
        End Property
        Public ReadOnly Property ORMarkupRate As IORMarkupRate Implements IEstimateLineRet.ORMarkupRate
            Get
                Return Kid("ORMarkupRate")
            End Get
        End Property
        Public ReadOnly Property OREstimateLineRetList As IOREstimateLineRetList Implements IEstimateRet.OREstimateLineRetList
            Get
                Return Lst("OREstimateLineRetList")
            End Get
        End Property
        Public ReadOnly Property OREvent As IOREvent Implements IEventsMsgSet.OREvent
            Get
                Return Kid("OREvent")
            End Get
        End Property
        Public ReadOnly Property ProductName As IQBStringType Implements IHostInfo.ProductName
            Get
                Return Val("ProductName")
            End Get
        End Property
        Public ReadOnly Property ORInventoryAdjustmentQuery As IORInventoryAdjustmentQuery Implements IInventoryAdjustmentQuery.ORInventoryAdjustmentQuery
            Get
                Return Kid("ORInventoryAdjustmentQuery")
            End Get
        End Property
        Public ReadOnly Property ClassRef As IQBBaseRef Implements IInventoryAdjustmentRet.ClassRef
            Get
                Return Kid("ClassRef")
            End Get
        End Property
        Public ReadOnly Property ORInvoiceQuery As IORInvoiceQuery Implements IInvoiceQuery.ORInvoiceQuery
            Get
                Return Kid("ORInvoiceQuery")
            End Get
        End Property
        Public ReadOnly Property ORInvoiceLineRetList As IORInvoiceLineRetList Implements IInvoiceRet.ORInvoiceLineRetList
            Get
                Return Lst("ORInvoiceLineRetList")
            End Get
        End Property
        Public ReadOnly Property ItemDesc As IQBStringType Implements IItemDiscountRet.ItemDesc, IItemGroupRet.ItemDesc, IItemPaymentRet.ItemDesc, IItemSalesTaxGroupRet.ItemDesc, IItemSalesTaxRet.ItemDesc, IItemSubtotalRet.ItemDesc
            Get
                Return Val("ItemDesc")
            End Get
        End Property
        Public ReadOnly Property ORItemFilter As IORItemFilter Implements IItemFilter.ORItemFilter
            Get
                Return Kid("ORItemFilter")
            End Get
        End Property
        Public ReadOnly Property AssetAccountRef As IQBBaseRef Implements IItemFixedAssetRet.AssetAccountRef
            Get
                Return Kid("AssetAccountRef")
            End Get
        End Property
        Public ReadOnly Property AssetDesc As IQBStringType Implements IItemFixedAssetRet.AssetDesc
            Get
                Return Val("AssetDesc")
            End Get
        End Property
        Public ReadOnly Property ORSalesPurchase As IORSalesPurchase Implements IItemNonInventoryRet.ORSalesPurchase, IItemOtherChargeRet.ORSalesPurchase, IItemServiceRet.ORSalesPurchase
            Get
                Return Kid("ORSalesPurchase")
            End Get
        End Property
        Public ReadOnly Property ORJournalLineList As IORJournalLineList Implements IJournalEntryRet.ORJournalLineList
            Get
                Return Lst("ORJournalLineList")
            End Get
        End Property
        Public ReadOnly Property ListDataExtType As IQBENListDataExtTypeType Implements IListDataExt.ListDataExtType
            Get
                Return Val("ListDataExtType")
            End Get
        End Property
        Public ReadOnly Property ListObjRef As IQBBaseRef Implements IListDataExt.ListObjRef
            Get
                Return Kid("ListObjRef")
            End Get
        End Property
        Public ReadOnly Property ListDisplayModType As IQBENListDisplayModTypeType Implements IListDisplayMod.ListDisplayModType
            Get
                Return Val("ListDisplayModType")
            End Get
        End Property
        Public ReadOnly Property ListEventType As IQBENListEventTypeType Implements IListEvent.ListEventType
            Get
                Return Val("ListEventType")
            End Get
        End Property
        Public ReadOnly Property ListEventTypeList As IENListEventTypeList Implements IListEventSubscription.ListEventTypeList
            Get
                Return Lst("ListEventTypeList")
            End Get
        End Property
        Public ReadOnly Property ListEventOperationList As IENListEventOperationList Implements IListEventSubscription.ListEventOperationList
            Get
                Return Lst("ListEventOperationList")
            End Get
        End Property
        Public ReadOnly Property ListType As IQBENListTypeType Implements IListTypeID.ListType
            Get
                Return Val("ListType")
            End Get
        End Property
        Public ReadOnly Property AddToMenu As IQBENAddToMenuType Implements IMenuExtensionSubscription.AddToMenu
            Get
                Return Val("AddToMenu")
            End Get
        End Property
        Public ReadOnly Property ORMenuSubmenu As IORMenuSubmenu Implements IMenuExtensionSubscription.ORMenuSubmenu
            Get
                Return Kid("ORMenuSubmenu")
            End Get
        End Property
        Public ReadOnly Property MenuText As IQBStringType Implements IMenuItem.MenuText
            Get
                Return Val("MenuText")
            End Get
        End Property
        Public ReadOnly Property EventTag As IQBStringType Implements IMenuItem.EventTag, IUIExtensionEvent.EventTag
            Get
                Return Val("EventTag")
            End Get
        End Property
        Public ReadOnly Property Attributes As IRqMsgSetAttributes Implements IMsgSetRequest.Attributes
            Get
                Return Kid("Attributes")
            End Get
        End Property
        Public Sub ClearRequests() Implements IMsgSetRequest.ClearRequests
            objElem.IsEmpty = True
        End Sub
        Public Function AppendDataExtDefModRq() As IDataExtDefMod Implements IMsgSetRequest.AppendDataExtDefModRq
            Return AppendRq("DataExtDefModRq")
        End Function
        Public Function AppendDataExtDefAddRq() As IDataExtDefAdd Implements IMsgSetRequest.AppendDataExtDefAddRq
            Return AppendRq("DataExtDefAddRq")
        End Function
        Public ReadOnly Property RequestList As IRequestList Implements IMsgSetRequest.RequestList
            Get
                Return New QBList(Me, "*")
            End Get
        End Property
        Public Function AppendDepositQueryRq() As IDepositQuery Implements IMsgSetRequest.AppendDepositQueryRq
            Return AppendRq("DepositQueryRq")
        End Function
        Public Function AppendInventoryAdjustmentQueryRq() As IInventoryAdjustmentQuery Implements IMsgSetRequest.AppendInventoryAdjustmentQueryRq
            Return AppendRq("InventoryAdjustmentQueryRq")
        End Function
        Public Function AppendItemReceiptQueryRq() As IItemReceiptQuery Implements IMsgSetRequest.AppendItemReceiptQueryRq
            Return AppendRq("ItemReceiptQueryRq")
        End Function
        Public Function AppendJournalEntryQueryRq() As IJournalEntryQuery Implements IMsgSetRequest.AppendJournalEntryQueryRq
            Return AppendRq("JournalEntryQueryRq")
        End Function
        Public Function AppendReceivePaymentQueryRq() As IReceivePaymentQuery Implements IMsgSetRequest.AppendReceivePaymentQueryRq
            Return AppendRq("ReceivePaymentQueryRq")
        End Function
        Public Function AppendSalesTaxPaymentCheckQueryRq() As ISalesTaxPaymentCheckQuery Implements IMsgSetRequest.AppendSalesTaxPaymentCheckQueryRq
            Return AppendRq("SalesTaxPaymentCheckQueryRq")
        End Function
        Public Function AppendVendorCreditQueryRq() As IVendorCreditQuery Implements IMsgSetRequest.AppendVendorCreditQueryRq
            Return AppendRq("VendorCreditQueryRq")
        End Function
        Public Function AppendCompanyQueryRq() As ICompanyQuery Implements IMsgSetRequest.AppendCompanyQueryRq
            Return AppendRq("CompanyQueryRq")
        End Function
        Public Function AppendEstimateQueryRq() As IEstimateQuery Implements IMsgSetRequest.AppendEstimateQueryRq
            Return AppendRq("EstimateQueryRq")
        End Function
        Public Function AppendSalesReceiptQueryRq() As ISalesReceiptQuery Implements IMsgSetRequest.AppendSalesReceiptQueryRq
            Return AppendRq("SalesReceiptQueryRq")
        End Function
        Public Function AppendDataExtModRq() As IDataExtMod Implements IMsgSetRequest.AppendDataExtModRq
            Return AppendRq("DataExtModRq")
        End Function
        Public Function AppendDataExtAddRq() As IDataExtAdd Implements IMsgSetRequest.AppendDataExtAddRq
            Return AppendRq("DataExtAddRq")
        End Function
        Public Function AppendListDisplayModRq() As IListDisplayMod Implements IMsgSetRequest.AppendListDisplayModRq
            Return AppendRq("ListDisplayModRq")
        End Function
        Public Function AppendTxnDisplayModRq() As ITxnDisplayMod Implements IMsgSetRequest.AppendTxnDisplayModRq
            Return AppendRq("TxnDisplayModRq")
        End Function
        Public Function AppendCustomerQueryRq() As ICustomerQuery Implements IMsgSetRequest.AppendCustomerQueryRq
            Return AppendRq("CustomerQueryRq")
        End Function
        Public Function AppendVendorQueryRq() As IVendorQuery Implements IMsgSetRequest.AppendVendorQueryRq
            Return AppendRq("VendorQueryRq")
        End Function
        Public Function AppendItemQueryRq() As IItemQuery Implements IMsgSetRequest.AppendItemQueryRq
            Return AppendRq("ItemQueryRq")
        End Function
        Public Function AppendAccountQueryRq() As IAccountQuery Implements IMsgSetRequest.AppendAccountQueryRq
            Return AppendRq("AccountQueryRq")
        End Function
        Public Function AppendEmployeeQueryRq() As IEmployeeQuery Implements IMsgSetRequest.AppendEmployeeQueryRq
            Return AppendRq("EmployeeQueryRq")
        End Function
        Public Function AppendOtherNameQueryRq() As IOtherNameQuery Implements IMsgSetRequest.AppendOtherNameQueryRq
            Return AppendRq("OtherNameQueryRq")
        End Function
        Public Function AppendInvoiceQueryRq() As IInvoiceQuery Implements IMsgSetRequest.AppendInvoiceQueryRq
            Return AppendRq("InvoiceQueryRq")
        End Function
        Public Function AppendSalesOrderQueryRq() As ISalesOrderQuery Implements IMsgSetRequest.AppendSalesOrderQueryRq
            Return AppendRq("SalesOrderQueryRq")
        End Function
        Public Function AppendCheckQueryRq() As ICheckQuery Implements IMsgSetRequest.AppendCheckQueryRq
            Return AppendRq("CheckQueryRq")
        End Function
        Public Function AppendPurchaseOrderQueryRq() As IPurchaseOrderQuery Implements IMsgSetRequest.AppendPurchaseOrderQueryRq
            Return AppendRq("PurchaseOrderQueryRq")
        End Function
        Public Function AppendBillQueryRq() As IBillQuery Implements IMsgSetRequest.AppendBillQueryRq
            Return AppendRq("BillQueryRq")
        End Function
        Public Function AppendBillPaymentCheckQueryRq() As IBillPaymentCheckQuery Implements IMsgSetRequest.AppendBillPaymentCheckQueryRq
            Return AppendRq("BillPaymentCheckQueryRq")
        End Function
        Public Function AppendBillPaymentCreditCardQueryRq() As IBillPaymentCreditCardQuery Implements IMsgSetRequest.AppendBillPaymentCreditCardQueryRq
            Return AppendRq("BillPaymentCreditCardQueryRq")
        End Function
        Public Function AppendCreditCardChargeQueryRq() As ICreditCardChargeQuery Implements IMsgSetRequest.AppendCreditCardChargeQueryRq
            Return AppendRq("CreditCardChargeQueryRq")
        End Function
        Public Function AppendCreditCardCreditQueryRq() As ICreditCardCreditQuery Implements IMsgSetRequest.AppendCreditCardCreditQueryRq
            Return AppendRq("CreditCardCreditQueryRq")
        End Function
        Public Function AppendCreditMemoQueryRq() As ICreditMemoQuery Implements IMsgSetRequest.AppendCreditMemoQueryRq
            Return AppendRq("CreditMemoQueryRq")
        End Function
        Public ReadOnly Property ResponseList As IResponseList Implements IMsgSetResponse.ResponseList, ISubscriptionMsgSetResponse.ResponseList
            Get
                Return New QBList(Me, "*")
            End Get
        End Property
        Public ReadOnly Property MatchCriterion As IQBENMatchCriterionType Implements INameFilter.MatchCriterion, IRefNumberFilter.MatchCriterion
            Get
                Return Val("MatchCriterion")
            End Get
        End Property
        Public ReadOnly Property AccountListFilter As IAccountListFilter Implements IORAccountListQuery.AccountListFilter
            Get
                Return Kid("AccountListFilter")
            End Get
        End Property
        Public ReadOnly Property ListIDList As IBSTRList Implements IORAccountListQuery.ListIDList, IORCustomerListQuery.ListIDList, IORListQuery.ListIDList, IORVendorListQuery.ListIDList
            Get
                Return Lst("ListIDList")
            End Get
        End Property
        Public ReadOnly Property RefNumberList As IBSTRList Implements IORBillQuery.RefNumberList, IORInventoryAdjustmentQuery.RefNumberList, IORInvoiceQuery.RefNumberList, IORTxnNoAccountQuery.RefNumberList, IORTxnQuery.RefNumberList
            Get
                Return Lst("RefNumberList")
            End Get
        End Property
        Public ReadOnly Property BillFilter As IBillFilter Implements IORBillQuery.BillFilter
            Get
                Return Kid("BillFilter")
            End Get
        End Property
        Public ReadOnly Property TxnIDList As IBSTRList Implements IORBillQuery.TxnIDList, IORDepositQuery.TxnIDList, IORInventoryAdjustmentQuery.TxnIDList, IORInvoiceQuery.TxnIDList, IORSalesTaxPaymentCheckQuery.TxnIDList, IORTxnNoAccountQuery.TxnIDList, IORTxnQuery.TxnIDList
            Get
                Return Lst("TxnIDList")
            End Get
        End Property
        Public ReadOnly Property CreditMemoLineRet As ICreditMemoLineRet Implements IORCreditMemoLineRet.CreditMemoLineRet
            Get
                Return Kid("CreditMemoLineRet")
            End Get
        End Property
        Public ReadOnly Property ListTypeID As IListTypeID Implements IORCurrentWindow.ListTypeID
            Get
                Return Kid("ListTypeID")
            End Get
        End Property
        Private ReadOnly Property ortype_ENORCurrentWindow As ENORCurrentWindow Implements IORCurrentWindow.ortype
            Get
                Return CType(OrType(GetType(ENORCurrentWindow)), ENORCurrentWindow)
            End Get
        End Property
        Public ReadOnly Property TxnTypeID As ITxnTypeID Implements IORCurrentWindow.TxnTypeID
            Get
                Return Kid("TxnTypeID")
            End Get
        End Property
        Public ReadOnly Property CustomerListFilter As ICustomerListFilter Implements IORCustomerListQuery.CustomerListFilter
            Get
                Return Kid("CustomerListFilter")
            End Get
        End Property
        Public ReadOnly Property FullNameList As IBSTRList Implements IORCustomerListQuery.FullNameList, IOREntityFilter.FullNameList, IORItemFilter.FullNameList, IORListQuery.FullNameList, IORVendorListQuery.FullNameList
            Get
                Return Lst("FullNameList")
            End Get
        End Property
        Public ReadOnly Property TxnDateRangeFilter As ITxnDateRangeFilter Implements IORDateRangeFilter.TxnDateRangeFilter
            Get
                Return Kid("TxnDateRangeFilter")
            End Get
        End Property
        Public ReadOnly Property DepositFilter As IDepositFilter Implements IORDepositQuery.DepositFilter
            Get
                Return Kid("DepositFilter")
            End Get
        End Property
        Public ReadOnly Property EstimateLineRet As IEstimateLineRet Implements IOREstimateLineRet.EstimateLineRet
            Get
                Return Kid("EstimateLineRet")
            End Get
        End Property
        Public ReadOnly Property UIExtensionEvent As IUIExtensionEvent Implements IOREvent.UIExtensionEvent
            Get
                Return Kid("UIExtensionEvent")
            End Get
        End Property
        Public ReadOnly Property UIEvent As IUIEvent Implements IOREvent.UIEvent
            Get
                Return Kid("UIEvent")
            End Get
        End Property
        Private ReadOnly Property ortype_ENOREvent As ENOREvent Implements IOREvent.ortype
            Get
                Return CType(OrType(GetType(ENOREvent)), ENOREvent)
            End Get
        End Property
        Public ReadOnly Property DataEventList As IDataEventList Implements IOREvent.DataEventList
            Get
                Return Lst("DataEventList")
            End Get
        End Property
        Public ReadOnly Property TxnFilterWithItemFilter As ITxnFilterWithItemFilter Implements IORInventoryAdjustmentQuery.TxnFilterWithItemFilter, IORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter
            Get
                Return Kid("TxnFilterWithItemFilter")
            End Get
        End Property
        Public ReadOnly Property InvoiceLineRet As IInvoiceLineRet Implements IORInvoiceLineRet.InvoiceLineRet
            Get
                Return Kid("InvoiceLineRet")
            End Get
        End Property
        Public ReadOnly Property InvoiceFilter As IInvoiceFilter Implements IORInvoiceQuery.InvoiceFilter
            Get
                Return Kid("InvoiceFilter")
            End Get
        End Property
        Private ReadOnly Property Type_IQBStringType As IQBStringType Implements IORItemRet.Type
            Get
                Return New QBValue(objElem.Name)
            End Get
        End Property
        Private ReadOnly Property ortype_ENORItemRet As ENORItemRet Implements IORItemRet.ortype
            Get
                Return CType(OrType(GetType(ENORItemRet)), ENORItemRet)
            End Get
        End Property
        Public ReadOnly Property ItemDiscountRet As IItemDiscountRet Implements IORItemRet.ItemDiscountRet
            Get
                Return Kid("ItemDiscountRet")
            End Get
        End Property
        Public ReadOnly Property ItemFixedAssetRet As IItemFixedAssetRet Implements IORItemRet.ItemFixedAssetRet
            Get
                Return Kid("ItemFixedAssetRet")
            End Get
        End Property
        Public ReadOnly Property ItemGroupRet As IItemGroupRet Implements IORItemRet.ItemGroupRet
            Get
                Return Kid("ItemGroupRet")
            End Get
        End Property
        Public ReadOnly Property ItemInventoryAssemblyRet As IItemInventoryAssemblyRet Implements IORItemRet.ItemInventoryAssemblyRet
            Get
                Return Kid("ItemInventoryAssemblyRet")
            End Get
        End Property
        Public ReadOnly Property ItemInventoryRet As IItemInventoryRet Implements IORItemRet.ItemInventoryRet
            Get
                Return Kid("ItemInventoryRet")
            End Get
        End Property
        Public ReadOnly Property ItemNonInventoryRet As IItemNonInventoryRet Implements IORItemRet.ItemNonInventoryRet
            Get
                Return Kid("ItemNonInventoryRet")
            End Get
        End Property
        Public ReadOnly Property ItemOtherChargeRet As IItemOtherChargeRet Implements IORItemRet.ItemOtherChargeRet
            Get
                Return Kid("ItemOtherChargeRet")
            End Get
        End Property
        Public ReadOnly Property ItemPaymentRet As IItemPaymentRet Implements IORItemRet.ItemPaymentRet
            Get
                Return Kid("ItemPaymentRet")
            End Get
        End Property
        Public ReadOnly Property ItemSalesTaxGroupRet As IItemSalesTaxGroupRet Implements IORItemRet.ItemSalesTaxGroupRet
            Get
                Return Kid("ItemSalesTaxGroupRet")
            End Get
        End Property
        Public ReadOnly Property ItemSalesTaxRet As IItemSalesTaxRet Implements IORItemRet.ItemSalesTaxRet
            Get
                Return Kid("ItemSalesTaxRet")
            End Get
        End Property
        Public ReadOnly Property ItemServiceRet As IItemServiceRet Implements IORItemRet.ItemServiceRet
            Get
                Return Kid("ItemServiceRet")
            End Get
        End Property
        Public ReadOnly Property ItemSubtotalRet As IItemSubtotalRet Implements IORItemRet.ItemSubtotalRet
            Get
                Return Kid("ItemSubtotalRet")
            End Get
        End Property
        Private ReadOnly Property ortype_ENORJournalLine As ENORJournalLine Implements IORJournalLine.ortype
            Get
                Return CType(OrType(GetType(ENORJournalLine)), ENORJournalLine)
            End Get
        End Property
        Public ReadOnly Property JournalCreditLine As IJournalCreditLine Implements IORJournalLine.JournalCreditLine
            Get
                Return Kid("JournalCreditLine")
            End Get
        End Property
        Public ReadOnly Property ListFilter As IListFilter Implements IORListQuery.ListFilter
            Get
                Return Kid("ListFilter")
            End Get
        End Property
        Public ReadOnly Property ListDataExt As IListDataExt Implements IORListTxn.ListDataExt, IORListTxnWithMacro.ListDataExt
            Get
                Return Kid("ListDataExt")
            End Get
        End Property
        Public ReadOnly Property TxnDataExt As ITxnDataExt Implements IORListTxn.TxnDataExt
            Get
                Return Kid("TxnDataExt")
            End Get
        End Property
        Public ReadOnly Property OtherDataExtType As IQBENOtherDataExtTypeType Implements IORListTxn.OtherDataExtType, IORListTxnWithMacro.OtherDataExtType
            Get
                Return Val("OtherDataExtType")
            End Get
        End Property
        Public ReadOnly Property ListEvent As IListEvent Implements IORListTxnEvent.ListEvent
            Get
                Return Kid("ListEvent")
            End Get
        End Property
        Private ReadOnly Property ortype_ENORListTxnEvent As ENORListTxnEvent Implements IORListTxnEvent.ortype
            Get
                Return CType(OrType(GetType(ENORListTxnEvent)), ENORListTxnEvent)
            End Get
        End Property
        Public ReadOnly Property TxnEvent As ITxnEvent Implements IORListTxnEvent.TxnEvent
            Get
                Return Kid("TxnEvent")
            End Get
        End Property
        Public ReadOnly Property TxnDataExtWithMacro As ITxnDataExtWithMacro Implements IORListTxnWithMacro.TxnDataExtWithMacro
            Get
                Return Kid("TxnDataExtWithMacro")
            End Get
        End Property
        Public ReadOnly Property MarkupRate As IQBStringType Implements IORMarkupRate.MarkupRate
            Get
                Return Val("MarkupRate")
            End Get
        End Property
        Public ReadOnly Property Submenu As ISubmenu Implements IORMenuSubmenu.Submenu
            Get
                Return Kid("Submenu")
            End Get
        End Property
        Public ReadOnly Property NameFilter As INameFilter Implements IORNameFilter.NameFilter
            Get
                Return Kid("NameFilter")
            End Get
        End Property
        Public ReadOnly Property ProgID As IQBStringType Implements IORProgCLSID.ProgID
            Get
                Return Val("ProgID")
            End Get
        End Property
        Public ReadOnly Property PurchaseOrderLineRet As IPurchaseOrderLineRet Implements IORPurchaseOrderLineRet.PurchaseOrderLineRet
            Get
                Return Kid("PurchaseOrderLineRet")
            End Get
        End Property
        Public ReadOnly Property Rate As IQBStringType Implements IORRate.Rate, IPurchaseOrderLineRet.Rate
            Get
                Return Val("Rate")
            End Get
        End Property
        Public ReadOnly Property RefNumberFilter As IRefNumberFilter Implements IORRefNumberFilter.RefNumberFilter
            Get
                Return Kid("RefNumberFilter")
            End Get
        End Property
        Public ReadOnly Property SalesOrderLineRet As ISalesOrderLineRet Implements IORSalesOrderLineRet.SalesOrderLineRet
            Get
                Return Kid("SalesOrderLineRet")
            End Get
        End Property
        Public ReadOnly Property SalesOrPurchase As ISalesOrPurchase Implements IORSalesPurchase.SalesOrPurchase
            Get
                Return Kid("SalesOrPurchase")
            End Get
        End Property
        Private ReadOnly Property ortype_ENORSalesPurchase As ENORSalesPurchase Implements IORSalesPurchase.ortype
            Get
                Return CType(OrType(GetType(ENORSalesPurchase)), ENORSalesPurchase)
            End Get
        End Property
        Public ReadOnly Property SalesAndPurchase As ISalesAndPurchase Implements IORSalesPurchase.SalesAndPurchase
            Get
                Return Kid("SalesAndPurchase")
            End Get
        End Property
        Public ReadOnly Property SalesReceiptLineRet As ISalesReceiptLineRet Implements IORSalesReceiptLineRet.SalesReceiptLineRet
            Get
                Return Kid("SalesReceiptLineRet")
            End Get
        End Property
        Public ReadOnly Property TxnDateFilter As ITxnDateFilter Implements IORTxnDateRangeFilter.TxnDateFilter
            Get
                Return Kid("TxnDateFilter")
            End Get
        End Property
        Public ReadOnly Property TxnFilterNoAccount As ITxnFilterNoAccount Implements IORTxnNoAccountQuery.TxnFilterNoAccount
            Get
                Return Kid("TxnFilterNoAccount")
            End Get
        End Property
        Public ReadOnly Property TxnFilter As ITxnFilter Implements IORTxnQuery.TxnFilter
            Get
                Return Kid("TxnFilter")
            End Get
        End Property
        Public ReadOnly Property VendorListFilter As IVendorListFilter Implements IORVendorListQuery.VendorListFilter
            Get
                Return Kid("VendorListFilter")
            End Get
        End Property
        Public ReadOnly Property ReceivedQuantity As IQBStringType Implements IPurchaseOrderLineRet.ReceivedQuantity
            Get
                Return Val("ReceivedQuantity")
            End Get
        End Property
        Public ReadOnly Property IsManuallyClosed As IQBBoolType Implements IPurchaseOrderLineRet.IsManuallyClosed
            Get
                Return Val("IsManuallyClosed")
            End Get
        End Property
        Public ReadOnly Property VendorAddress As IAddress Implements IPurchaseOrderRet.VendorAddress
            Get
                Return Kid("VendorAddress")
            End Get
        End Property
        Public ReadOnly Property ORPurchaseOrderLineRetList As IORPurchaseOrderLineRetList Implements IPurchaseOrderRet.ORPurchaseOrderLineRetList
            Get
                Return Lst("ORPurchaseOrderLineRetList")
            End Get
        End Property
        Private ReadOnly Property Type_IQBENObjectTypeType As IQBENObjectTypeType Implements IQBBase.Type
            Get
                Return New QBValue(objElem.Name)
            End Get
        End Property
        Public Function ToXMLString() As String Implements IQBBase.ToXMLString
            ' OuterXml holds only this element and its content, with no XML declaration or qbxml
            ' version instruction ahead of it, so a message set gives just its own markup here; in
            ' the QBFC library, a message set's ToXMLString returns a whole qbXML document that
            ' starts with both of those lines.
            Return objElem.OuterXml
        End Function
        Public ReadOnly Property Detail As Object Implements IRequest.Detail, IResponse.Detail
            Get
                Return DetailObject()
            End Get
        End Property
        Public ReadOnly Property StatusCode As Integer Implements IResponse.StatusCode
            Get
                Return CInt(objElem.GetAttribute("statusCode"))
            End Get
        End Property
        Public ReadOnly Property StatusMessage As String Implements IResponse.StatusMessage
            Get
                Return objElem.GetAttribute("statusMessage")
            End Get
        End Property
        Public ReadOnly Property IncomeAccountRef As IQBBaseRef Implements ISalesAndPurchase.IncomeAccountRef
            Get
                Return Kid("IncomeAccountRef")
            End Get
        End Property
        Public ReadOnly Property SalesDesc As IQBStringType Implements ISalesAndPurchase.SalesDesc
            Get
                Return Val("SalesDesc")
            End Get
        End Property
        Public ReadOnly Property ORTxnNoAccountQuery As IORTxnNoAccountQuery Implements ISalesOrderQuery.ORTxnNoAccountQuery
            Get
                Return Kid("ORTxnNoAccountQuery")
            End Get
        End Property
        Public ReadOnly Property ORSalesOrderLineRetList As IORSalesOrderLineRetList Implements ISalesOrderRet.ORSalesOrderLineRetList
            Get
                Return Lst("ORSalesOrderLineRetList")
            End Get
        End Property
        Public ReadOnly Property ORSalesReceiptLineRetList As IORSalesReceiptLineRetList Implements ISalesReceiptRet.ORSalesReceiptLineRetList
            Get
                Return Lst("ORSalesReceiptLineRetList")
            End Get
        End Property
        Public ReadOnly Property ORSalesTaxPaymentCheckQuery As IORSalesTaxPaymentCheckQuery Implements ISalesTaxPaymentCheckQuery.ORSalesTaxPaymentCheckQuery
            Get
                Return Kid("ORSalesTaxPaymentCheckQuery")
            End Get
        End Property
        Public ReadOnly Property MenuItemList As IMenuItemList Implements ISubmenu.MenuItemList
            Get
                Return Lst("MenuItemList")
            End Get
        End Property
        Public ReadOnly Property SubscriptionType As IQBENSubscriptionTypeType Implements ISubscriptionDel.SubscriptionType
            Get
                Return Val("SubscriptionType")
            End Get
        End Property
        Public Function AppendSubscriptionDelRq() As ISubscriptionDel Implements ISubscriptionMsgSetRequest.AppendSubscriptionDelRq
            Return AppendRq("SubscriptionDelRq")
        End Function
        Public Function AppendDataEventSubscriptionQueryRq() As IDataEventSubscriptionQuery Implements ISubscriptionMsgSetRequest.AppendDataEventSubscriptionQueryRq
            Return AppendRq("DataEventSubscriptionQueryRq")
        End Function
        Public Function AppendDataEventSubscriptionAddRq() As IDataEventSubscriptionAdd Implements ISubscriptionMsgSetRequest.AppendDataEventSubscriptionAddRq
            Return AppendRq("DataEventSubscriptionAddRq")
        End Function
        Public Function AppendUIEventSubscriptionAddRq() As IUIEventSubscriptionAdd Implements ISubscriptionMsgSetRequest.AppendUIEventSubscriptionAddRq
            Return AppendRq("UIEventSubscriptionAddRq")
        End Function
        Public Function AppendUIExtensionSubscriptionAddRq() As IUIExtensionSubscriptionAdd Implements ISubscriptionMsgSetRequest.AppendUIExtensionSubscriptionAddRq
            Return AppendRq("UIExtensionSubscriptionAddRq")
        End Function
        Public ReadOnly Property [Operator] As IQBENOperatorType Implements ITotalBalanceFilter.Operator
            Get
                Return Val("Operator")
            End Get
        End Property
        Public ReadOnly Property TxnDataExtType As IQBENTxnDataExtTypeType Implements ITxnDataExt.TxnDataExtType, ITxnDataExtWithMacro.TxnDataExtType
            Get
                Return Val("TxnDataExtType")
            End Get
        End Property
        Public ReadOnly Property FromTxnDate As IQBDateType Implements ITxnDateFilter.FromTxnDate
            Get
                Return Val("FromTxnDate")
            End Get
        End Property
        Public ReadOnly Property ToTxnDate As IQBDateType Implements ITxnDateFilter.ToTxnDate
            Get
                Return Val("ToTxnDate")
            End Get
        End Property
        Public ReadOnly Property ORTxnDateRangeFilter As IORTxnDateRangeFilter Implements ITxnDateRangeFilter.ORTxnDateRangeFilter
            Get
                Return Kid("ORTxnDateRangeFilter")
            End Get
        End Property
        Public ReadOnly Property TxnDisplayModType As IQBENTxnDisplayModTypeType Implements ITxnDisplayMod.TxnDisplayModType
            Get
                Return Val("TxnDisplayModType")
            End Get
        End Property
        Public ReadOnly Property TxnEventType As IQBENTxnEventTypeType Implements ITxnEvent.TxnEventType
            Get
                Return Val("TxnEventType")
            End Get
        End Property
        Public ReadOnly Property TxnEventTypeList As IENTxnEventTypeList Implements ITxnEventSubscription.TxnEventTypeList
            Get
                Return Lst("TxnEventTypeList")
            End Get
        End Property
        Public ReadOnly Property TxnEventOperationList As IENTxnEventOperationList Implements ITxnEventSubscription.TxnEventOperationList
            Get
                Return Lst("TxnEventOperationList")
            End Get
        End Property
        Public ReadOnly Property ItemFilter As IItemFilter Implements ITxnFilterWithItemFilter.ItemFilter
            Get
                Return Kid("ItemFilter")
            End Get
        End Property
        Public ReadOnly Property TxnType As IQBENTxnTypeType Implements ITxnTypeID.TxnType
            Get
                Return Val("TxnType")
            End Get
        End Property
        Public ReadOnly Property CompanyFileEvent As ICompanyFileEvent Implements IUIEvent.CompanyFileEvent
            Get
                Return Kid("CompanyFileEvent")
            End Get
        End Property
        Public ReadOnly Property CompanyFileEventSubscription As ICompanyFileEventSubscription Implements IUIEventSubscriptionAdd.CompanyFileEventSubscription
            Get
                Return Kid("CompanyFileEventSubscription")
            End Get
        End Property
        Public ReadOnly Property CurrentWindow As ICurrentWindow Implements IUIExtensionEvent.CurrentWindow
            Get
                Return Kid("CurrentWindow")
            End Get
        End Property
        Public ReadOnly Property MenuExtensionSubscription As IMenuExtensionSubscription Implements IUIExtensionSubscriptionAdd.MenuExtensionSubscription
            Get
                Return Kid("MenuExtensionSubscription")
            End Get
        End Property
        Public ReadOnly Property OpenAmount As IQBAmountType Implements IVendorCreditRet.OpenAmount
            Get
                Return Val("OpenAmount")
            End Get
        End Property
        Public ReadOnly Property CreditAmount As IQBAmountType Implements IVendorCreditRet.CreditAmount
            Get
                Return Val("CreditAmount")
            End Get
        End Property
        Public ReadOnly Property ORVendorListQuery As IORVendorListQuery Implements IVendorQuery.ORVendorListQuery
            Get
                Return Kid("ORVendorListQuery")
            End Get
        End Property
    End Class

    Partial Public Class QBList
        Implements IAccountRetList, IBillPaymentCheckRetList, IBillPaymentCreditCardRetList, IBillRetList, IBSTRList, ICheckRetList, ICreditCardChargeRetList, ICreditCardCreditRetList, ICreditMemoRetList, ICustomerRetList, IDataEventList, IDataExtRetList, IDepositRetList, IEmployeeRetList, IENAssignToObjectList, IENCompanyFileEventOperationList, IENListEventOperationList, IENListEventTypeList, IENTxnEventOperationList, IENTxnEventTypeList, IEstimateRetList, IInventoryAdjustmentRetList, IInvoiceRetList, IItemReceiptRetList, IJournalEntryRetList, IListEventSubscriptionList, IMenuItemList, IORCreditMemoLineRetList, IOREstimateLineRetList, IORInvoiceLineRetList, IORItemRetList, IORJournalLineList, IORPurchaseOrderLineRetList, IORSalesOrderLineRetList, IORSalesReceiptLineRetList, IOtherNameRetList, IPurchaseOrderRetList, IReceivePaymentRetList, IRequestList, IResponseList, ISalesOrderRetList, ISalesReceiptRetList, ISalesTaxPaymentCheckRetList, ITxnEventSubscriptionList, IVendorCreditRetList, IVendorRetList
        Public ReadOnly Property Count As Integer Implements IAccountRetList.Count, IBillPaymentCheckRetList.Count, IBillPaymentCreditCardRetList.Count, IBillRetList.Count, IBSTRList.Count, ICheckRetList.Count, ICreditCardChargeRetList.Count, ICreditCardCreditRetList.Count, ICreditMemoRetList.Count, ICustomerRetList.Count, IDataEventList.Count, IDataExtRetList.Count, IDepositRetList.Count, IEmployeeRetList.Count, IENAssignToObjectList.Count, IENCompanyFileEventOperationList.Count, IENListEventOperationList.Count, IENListEventTypeList.Count, IENTxnEventOperationList.Count, IENTxnEventTypeList.Count, IEstimateRetList.Count, IInventoryAdjustmentRetList.Count, IInvoiceRetList.Count, IItemReceiptRetList.Count, IJournalEntryRetList.Count, IListEventSubscriptionList.Count, IMenuItemList.Count, IORCreditMemoLineRetList.Count, IOREstimateLineRetList.Count, IORInvoiceLineRetList.Count, IORItemRetList.Count, IORJournalLineList.Count, IORPurchaseOrderLineRetList.Count, IORSalesOrderLineRetList.Count, IORSalesReceiptLineRetList.Count, IOtherNameRetList.Count, IPurchaseOrderRetList.Count, IReceivePaymentRetList.Count, IRequestList.Count, IResponseList.Count, ISalesOrderRetList.Count, ISalesReceiptRetList.Count, ISalesTaxPaymentCheckRetList.Count, ITxnEventSubscriptionList.Count, IVendorCreditRetList.Count, IVendorRetList.Count
            Get
                Return Items().Count
            End Get
        End Property
        Private Function GetAt_IAccountRet(ByVal index As Integer) As IAccountRet Implements IAccountRetList.GetAt
            Return DirectCast(GetAt(index), IAccountRet)
        End Function
        Private Function GetAt_IBillPaymentCheckRet(ByVal index As Integer) As IBillPaymentCheckRet Implements IBillPaymentCheckRetList.GetAt
            Return DirectCast(GetAt(index), IBillPaymentCheckRet)
        End Function
        Private Function GetAt_IBillPaymentCreditCardRet(ByVal index As Integer) As IBillPaymentCreditCardRet Implements IBillPaymentCreditCardRetList.GetAt
            Return DirectCast(GetAt(index), IBillPaymentCreditCardRet)
        End Function
        Private Function GetAt_IBillRet(ByVal index As Integer) As IBillRet Implements IBillRetList.GetAt
            Return DirectCast(GetAt(index), IBillRet)
        End Function
        Private Sub Add_String(ByVal val As String) Implements IBSTRList.Add
            AppendNew().Element().InnerText = val
        End Sub
        Private Function GetAt_String(ByVal index As Integer) As String Implements IBSTRList.GetAt
            Return Items()(index).InnerText
        End Function
        Private Function GetAt_ICheckRet(ByVal index As Integer) As ICheckRet Implements ICheckRetList.GetAt
            Return DirectCast(GetAt(index), ICheckRet)
        End Function
        Private Function GetAt_ICreditCardChargeRet(ByVal index As Integer) As ICreditCardChargeRet Implements ICreditCardChargeRetList.GetAt
            Return DirectCast(GetAt(index), ICreditCardChargeRet)
        End Function
        Private Function GetAt_ICreditCardCreditRet(ByVal index As Integer) As ICreditCardCreditRet Implements ICreditCardCreditRetList.GetAt
            Return DirectCast(GetAt(index), ICreditCardCreditRet)
        End Function
        Private Function GetAt_ICreditMemoRet(ByVal index As Integer) As ICreditMemoRet Implements ICreditMemoRetList.GetAt
            Return DirectCast(GetAt(index), ICreditMemoRet)
        End Function
        Private Function GetAt_ICustomerRet(ByVal index As Integer) As ICustomerRet Implements ICustomerRetList.GetAt
            Return DirectCast(GetAt(index), ICustomerRet)
        End Function
        Private Function GetAt_IDataEvent(ByVal index As Integer) As IDataEvent Implements IDataEventList.GetAt
            Return DirectCast(GetAt(index), IDataEvent)
        End Function
        Private Function GetAt_IDataExtRet(ByVal index As Integer) As IDataExtRet Implements IDataExtRetList.GetAt
            Return DirectCast(GetAt(index), IDataExtRet)
        End Function
        Private Function GetAt_IDepositRet(ByVal index As Integer) As IDepositRet Implements IDepositRetList.GetAt
            Return DirectCast(GetAt(index), IDepositRet)
        End Function
        Private Function GetAt_IEmployeeRet(ByVal index As Integer) As IEmployeeRet Implements IEmployeeRetList.GetAt
            Return DirectCast(GetAt(index), IEmployeeRet)
        End Function
        Private Sub Add_ENAssignToObject(ByVal val As ENAssignToObject) Implements IENAssignToObjectList.Add
            AppendNew().Element().InnerText = EnumText(val)
        End Sub
        Private Function GetAt_ENAssignToObject(ByVal index As Integer) As ENAssignToObject Implements IENAssignToObjectList.GetAt
            Return CType(EnumValue(GetType(ENAssignToObject), Items()(index).InnerText), ENAssignToObject)
        End Function
        Private Sub Add_ENCompanyFileEventOperation(ByVal val As ENCompanyFileEventOperation) Implements IENCompanyFileEventOperationList.Add
            AppendNew().Element().InnerText = EnumText(val)
        End Sub
        Private Function GetAt_ENCompanyFileEventOperation(ByVal index As Integer) As ENCompanyFileEventOperation Implements IENCompanyFileEventOperationList.GetAt
            Return CType(EnumValue(GetType(ENCompanyFileEventOperation), Items()(index).InnerText), ENCompanyFileEventOperation)
        End Function
        Private Sub Add_ENListEventOperation(ByVal val As ENListEventOperation) Implements IENListEventOperationList.Add
            AppendNew().Element().InnerText = EnumText(val)
        End Sub
        Private Function GetAt_ENListEventOperation(ByVal index As Integer) As ENListEventOperation Implements IENListEventOperationList.GetAt
            Return CType(EnumValue(GetType(ENListEventOperation), Items()(index).InnerText), ENListEventOperation)
        End Function
        Private Sub Add_ENListEventType(ByVal val As ENListEventType) Implements IENListEventTypeList.Add
            AppendNew().Element().InnerText = EnumText(val)
        End Sub
        Private Function GetAt_ENListEventType(ByVal index As Integer) As ENListEventType Implements IENListEventTypeList.GetAt
            Return CType(EnumValue(GetType(ENListEventType), Items()(index).InnerText), ENListEventType)
        End Function
        Private Sub Add_ENTxnEventOperation(ByVal val As ENTxnEventOperation) Implements IENTxnEventOperationList.Add
            AppendNew().Element().InnerText = EnumText(val)
        End Sub
        Private Function GetAt_ENTxnEventOperation(ByVal index As Integer) As ENTxnEventOperation Implements IENTxnEventOperationList.GetAt
            Return CType(EnumValue(GetType(ENTxnEventOperation), Items()(index).InnerText), ENTxnEventOperation)
        End Function
        Private Sub Add_ENTxnEventType(ByVal val As ENTxnEventType) Implements IENTxnEventTypeList.Add
            AppendNew().Element().InnerText = EnumText(val)
        End Sub
        Private Function GetAt_ENTxnEventType(ByVal index As Integer) As ENTxnEventType Implements IENTxnEventTypeList.GetAt
            Return CType(EnumValue(GetType(ENTxnEventType), Items()(index).InnerText), ENTxnEventType)
        End Function
        Private Function GetAt_IEstimateRet(ByVal index As Integer) As IEstimateRet Implements IEstimateRetList.GetAt
            Return DirectCast(GetAt(index), IEstimateRet)
        End Function
        Private Function GetAt_IInventoryAdjustmentRet(ByVal index As Integer) As IInventoryAdjustmentRet Implements IInventoryAdjustmentRetList.GetAt
            Return DirectCast(GetAt(index), IInventoryAdjustmentRet)
        End Function
        Private Function GetAt_IInvoiceRet(ByVal index As Integer) As IInvoiceRet Implements IInvoiceRetList.GetAt
            Return DirectCast(GetAt(index), IInvoiceRet)
        End Function
        Private Function GetAt_IItemReceiptRet(ByVal index As Integer) As IItemReceiptRet Implements IItemReceiptRetList.GetAt
            Return DirectCast(GetAt(index), IItemReceiptRet)
        End Function
        Private Function GetAt_IJournalEntryRet(ByVal index As Integer) As IJournalEntryRet Implements IJournalEntryRetList.GetAt
            Return DirectCast(GetAt(index), IJournalEntryRet)
        End Function
        Private Function Append_IListEventSubscription() As IListEventSubscription Implements IListEventSubscriptionList.Append
            Return AppendNew()
        End Function
        Private Function Append_IMenuItem() As IMenuItem Implements IMenuItemList.Append
            Return AppendNew()
        End Function
        Private Function GetAt_IORCreditMemoLineRet(ByVal index As Integer) As IORCreditMemoLineRet Implements IORCreditMemoLineRetList.GetAt
            Return DirectCast(GetAt(index), IORCreditMemoLineRet)
        End Function
        Private Function GetAt_IOREstimateLineRet(ByVal index As Integer) As IOREstimateLineRet Implements IOREstimateLineRetList.GetAt
            Return DirectCast(GetAt(index), IOREstimateLineRet)
        End Function
        Private Function GetAt_IORInvoiceLineRet(ByVal index As Integer) As IORInvoiceLineRet Implements IORInvoiceLineRetList.GetAt
            Return DirectCast(GetAt(index), IORInvoiceLineRet)
        End Function
        Private Function GetAt_IORItemRet(ByVal index As Integer) As IORItemRet Implements IORItemRetList.GetAt
            Return DirectCast(GetAt(index), IORItemRet)
        End Function
        Private Function GetAt_IORJournalLine(ByVal index As Integer) As IORJournalLine Implements IORJournalLineList.GetAt
            Return DirectCast(GetAt(index), IORJournalLine)
        End Function
        Private Function GetAt_IORPurchaseOrderLineRet(ByVal index As Integer) As IORPurchaseOrderLineRet Implements IORPurchaseOrderLineRetList.GetAt
            Return DirectCast(GetAt(index), IORPurchaseOrderLineRet)
        End Function
        Private Function GetAt_IORSalesOrderLineRet(ByVal index As Integer) As IORSalesOrderLineRet Implements IORSalesOrderLineRetList.GetAt
            Return DirectCast(GetAt(index), IORSalesOrderLineRet)
        End Function
        Private Function GetAt_IORSalesReceiptLineRet(ByVal index As Integer) As IORSalesReceiptLineRet Implements IORSalesReceiptLineRetList.GetAt
            Return DirectCast(GetAt(index), IORSalesReceiptLineRet)
        End Function
        Private Function GetAt_IOtherNameRet(ByVal index As Integer) As IOtherNameRet Implements IOtherNameRetList.GetAt
            Return DirectCast(GetAt(index), IOtherNameRet)
        End Function
        Private Function GetAt_IPurchaseOrderRet(ByVal index As Integer) As IPurchaseOrderRet Implements IPurchaseOrderRetList.GetAt
            Return DirectCast(GetAt(index), IPurchaseOrderRet)
        End Function
        Private Function GetAt_IReceivePaymentRet(ByVal index As Integer) As IReceivePaymentRet Implements IReceivePaymentRetList.GetAt
            Return DirectCast(GetAt(index), IReceivePaymentRet)
        End Function
        Private Function GetAt_IRequest(ByVal index As Integer) As IRequest Implements IRequestList.GetAt
            Return DirectCast(GetAt(index), IRequest)
        End Function
        Private Function GetAt_IResponse(ByVal index As Integer) As IResponse Implements IResponseList.GetAt
            Return DirectCast(GetAt(index), IResponse)
        End Function
        Private Function GetAt_ISalesOrderRet(ByVal index As Integer) As ISalesOrderRet Implements ISalesOrderRetList.GetAt
            Return DirectCast(GetAt(index), ISalesOrderRet)
        End Function
        Private Function GetAt_ISalesReceiptRet(ByVal index As Integer) As ISalesReceiptRet Implements ISalesReceiptRetList.GetAt
            Return DirectCast(GetAt(index), ISalesReceiptRet)
        End Function
        Private Function GetAt_ISalesTaxPaymentCheckRet(ByVal index As Integer) As ISalesTaxPaymentCheckRet Implements ISalesTaxPaymentCheckRetList.GetAt
            Return DirectCast(GetAt(index), ISalesTaxPaymentCheckRet)
        End Function
        Private Function Append_ITxnEventSubscription() As ITxnEventSubscription Implements ITxnEventSubscriptionList.Append
            Return AppendNew()
        End Function
        Private Function GetAt_IVendorCreditRet(ByVal index As Integer) As IVendorCreditRet Implements IVendorCreditRetList.GetAt
            Return DirectCast(GetAt(index), IVendorCreditRet)
        End Function
        Private Function GetAt_IVendorRet(ByVal index As Integer) As IVendorRet Implements IVendorRetList.GetAt
            Return DirectCast(GetAt(index), IVendorRet)
        End Function
    End Class

    Partial Public Class QBValue
        Implements IQBAmountType, IQBBoolType, IQBDateTimeType, IQBDateType, IQBENAccountTypeType, IQBENCompanyFileEventOperationType, IQBENDataExtTypeType, IQBENDeliveryPolicyType, IQBENListDataExtTypeType, IQBENListDisplayModTypeType, IQBENListEventTypeType, IQBENListTypeType, IQBENMatchCriterionType, IQBENObjectTypeType, IQBENOperatorType, IQBENOtherDataExtTypeType, IQBENSubscriptionTypeType, IQBENTrackLostEventsType, IQBENTxnDataExtTypeType, IQBENTxnDisplayModTypeType, IQBENTxnEventTypeType, IQBENTxnTypeType, IQBGUIDType, IQBIDType, IQBIntType, IQBStringType, IQBENAddToMenuType
        Private Function GetValue_Double() As Double Implements IQBAmountType.GetValue
            Return Double.Parse(Text, Inv)
        End Function
        Private Sub SetValue_Double(ByVal val As Double) Implements IQBAmountType.SetValue
            SetText(val.ToString(Inv))
        End Sub
        Public Function GetAsString() As String Implements IQBAmountType.GetAsString, IQBBoolType.GetAsString, IQBDateTimeType.GetAsString, IQBDateType.GetAsString, IQBENAccountTypeType.GetAsString, IQBIntType.GetAsString, IQBStringType.GetAsString
            Return Text
        End Function
        Private Function GetValue_Boolean() As Boolean Implements IQBBoolType.GetValue
            Return String.Equals(Text, "true", StringComparison.OrdinalIgnoreCase)
        End Function
        Private Sub SetValue_Boolean(ByVal val As Boolean) Implements IQBBoolType.SetValue
            SetText(If(val, "true", "false"))
        End Sub
        Private Function GetValue_Date() As Date Implements IQBDateTimeType.GetValue, IQBDateType.GetValue
            Return Date.Parse(Text, Inv)
        End Function
        Private Sub SetValue_Boolean(ByVal val As Date, ByVal asDateOnly As Boolean) Implements IQBDateTimeType.SetValue
            SetText(val.ToString(If(asDateOnly, "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss")))
        End Sub
        Private Sub SetValue_Date(ByVal val As Date) Implements IQBDateType.SetValue
            SetText(val.ToString("yyyy-MM-dd"))
        End Sub
        Private Function GetValue_ENAccountType() As ENAccountType Implements IQBENAccountTypeType.GetValue
            Return CType(EnumValue(GetType(ENAccountType), Text), ENAccountType)
        End Function
        Private Sub SetValue_ENAccountType(ByVal val As ENAccountType) Implements IQBENAccountTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENCompanyFileEventOperation() As ENCompanyFileEventOperation Implements IQBENCompanyFileEventOperationType.GetValue
            Return CType(EnumValue(GetType(ENCompanyFileEventOperation), Text), ENCompanyFileEventOperation)
        End Function
        Private Sub SetValue_ENCompanyFileEventOperation(ByVal val As ENCompanyFileEventOperation) Implements IQBENCompanyFileEventOperationType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENDataExtType() As ENDataExtType Implements IQBENDataExtTypeType.GetValue
            Return CType(EnumValue(GetType(ENDataExtType), Text), ENDataExtType)
        End Function
        Private Sub SetValue_ENDataExtType(ByVal val As ENDataExtType) Implements IQBENDataExtTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENDeliveryPolicy() As ENDeliveryPolicy Implements IQBENDeliveryPolicyType.GetValue
            Return CType(EnumValue(GetType(ENDeliveryPolicy), Text), ENDeliveryPolicy)
        End Function
        Private Sub SetValue_ENDeliveryPolicy(ByVal val As ENDeliveryPolicy) Implements IQBENDeliveryPolicyType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENListDataExtType() As ENListDataExtType Implements IQBENListDataExtTypeType.GetValue
            Return CType(EnumValue(GetType(ENListDataExtType), Text), ENListDataExtType)
        End Function
        Private Sub SetValue_ENListDataExtType(ByVal val As ENListDataExtType) Implements IQBENListDataExtTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENListDisplayModType() As ENListDisplayModType Implements IQBENListDisplayModTypeType.GetValue
            Return CType(EnumValue(GetType(ENListDisplayModType), Text), ENListDisplayModType)
        End Function
        Private Sub SetValue_ENListDisplayModType(ByVal val As ENListDisplayModType) Implements IQBENListDisplayModTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENListEventType() As ENListEventType Implements IQBENListEventTypeType.GetValue
            Return CType(EnumValue(GetType(ENListEventType), Text), ENListEventType)
        End Function
        Private Sub SetValue_ENListEventType(ByVal val As ENListEventType) Implements IQBENListEventTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENListType() As ENListType Implements IQBENListTypeType.GetValue
            Return CType(EnumValue(GetType(ENListType), Text), ENListType)
        End Function
        Private Sub SetValue_ENListType(ByVal val As ENListType) Implements IQBENListTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENMatchCriterion() As ENMatchCriterion Implements IQBENMatchCriterionType.GetValue
            Return CType(EnumValue(GetType(ENMatchCriterion), Text), ENMatchCriterion)
        End Function
        Private Sub SetValue_ENMatchCriterion(ByVal val As ENMatchCriterion) Implements IQBENMatchCriterionType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_Integer() As Integer Implements IQBENObjectTypeType.GetValue, IQBIntType.GetValue
            Return Integer.Parse(Text)
        End Function
        Private Function GetValue_ENOperator() As ENOperator Implements IQBENOperatorType.GetValue
            Return CType(EnumValue(GetType(ENOperator), Text), ENOperator)
        End Function
        Private Sub SetValue_ENOperator(ByVal val As ENOperator) Implements IQBENOperatorType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENOtherDataExtType() As ENOtherDataExtType Implements IQBENOtherDataExtTypeType.GetValue
            Return CType(EnumValue(GetType(ENOtherDataExtType), Text), ENOtherDataExtType)
        End Function
        Private Sub SetValue_ENOtherDataExtType(ByVal val As ENOtherDataExtType) Implements IQBENOtherDataExtTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENSubscriptionType() As ENSubscriptionType Implements IQBENSubscriptionTypeType.GetValue
            Return CType(EnumValue(GetType(ENSubscriptionType), Text), ENSubscriptionType)
        End Function
        Private Sub SetValue_ENSubscriptionType(ByVal val As ENSubscriptionType) Implements IQBENSubscriptionTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENTrackLostEvents() As ENTrackLostEvents Implements IQBENTrackLostEventsType.GetValue
            Return CType(EnumValue(GetType(ENTrackLostEvents), Text), ENTrackLostEvents)
        End Function
        Private Sub SetValue_ENTrackLostEvents(ByVal val As ENTrackLostEvents) Implements IQBENTrackLostEventsType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENTxnDataExtType() As ENTxnDataExtType Implements IQBENTxnDataExtTypeType.GetValue
            Return CType(EnumValue(GetType(ENTxnDataExtType), Text), ENTxnDataExtType)
        End Function
        Private Sub SetValue_ENTxnDataExtType(ByVal val As ENTxnDataExtType) Implements IQBENTxnDataExtTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENTxnDisplayModType() As ENTxnDisplayModType Implements IQBENTxnDisplayModTypeType.GetValue
            Return CType(EnumValue(GetType(ENTxnDisplayModType), Text), ENTxnDisplayModType)
        End Function
        Private Sub SetValue_ENTxnDisplayModType(ByVal val As ENTxnDisplayModType) Implements IQBENTxnDisplayModTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENTxnEventType() As ENTxnEventType Implements IQBENTxnEventTypeType.GetValue
            Return CType(EnumValue(GetType(ENTxnEventType), Text), ENTxnEventType)
        End Function
        Private Sub SetValue_ENTxnEventType(ByVal val As ENTxnEventType) Implements IQBENTxnEventTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Function GetValue_ENTxnType() As ENTxnType Implements IQBENTxnTypeType.GetValue
            Return CType(EnumValue(GetType(ENTxnType), Text), ENTxnType)
        End Function
        Private Sub SetValue_ENTxnType(ByVal val As ENTxnType) Implements IQBENTxnTypeType.SetValue
            SetText(EnumText(val))
        End Sub
        Private Sub SetValue_Integer(ByVal val As Integer) Implements IQBIntType.SetValue
            SetText(val.ToString())
        End Sub
        Private Function GetValue_String() As String Implements IQBStringType.GetValue
            Return Text
        End Function
        Private Sub SetValue_String(ByVal val As String) Implements IQBStringType.SetValue
            SetText(val)
        End Sub
        Private Function GetValue_ENAddToMenu() As ENAddToMenu Implements IQBENAddToMenuType.GetValue
            Return CType(EnumValue(GetType(ENAddToMenu), Text), ENAddToMenu)
        End Function
        Private Sub SetValue_ENAddToMenu(ByVal val As ENAddToMenu) Implements IQBENAddToMenuType.SetValue
            SetText(EnumText(val))
        End Sub
    End Class

End Namespace
