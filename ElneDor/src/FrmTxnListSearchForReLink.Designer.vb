Partial Class FrmTxnListSearchForReLink
    Inherits FrmTxnListSearch

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbx_TxnSearch.SuspendLayout()
        Me.gbx_QBRecord.SuspendLayout()
        Me.gbx_ListSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbx_ListBalance
        '
        Me.tbx_ListBalance.Name = "tbx_ListBalance"
        '
        'cbx_ListBalanceOption
        '
        Me.cbx_ListBalanceOption.Name = "cbx_ListBalanceOption"
        Me.cbx_ListBalanceOption.Size = New System.Drawing.Size(88, 21)
        '
        'dte_ListDateFrom
        '
        Me.dte_ListDateFrom.Name = "dte_ListDateFrom"
        '
        'tbx_ListEntityName
        '
        Me.tbx_ListEntityName.Name = "tbx_ListEntityName"
        '
        'lbl_ListDateFrom
        '
        Me.lbl_ListDateFrom.Name = "lbl_ListDateFrom"
        '
        'lbl_QBRecord
        '
        Me.lbl_QBRecord.Name = "lbl_QBRecord"
        '
        'cbx_TxnRefOptions
        '
        Me.cbx_TxnRefOptions.Name = "cbx_TxnRefOptions"
        Me.cbx_TxnRefOptions.Size = New System.Drawing.Size(88, 21)
        '
        'dte_ListDateTo
        '
        Me.dte_ListDateTo.Name = "dte_ListDateTo"
        '
        'tbx_TxnRefNum
        '
        Me.tbx_TxnRefNum.Name = "tbx_TxnRefNum"
        '
        'btn_TxnEntitySearch
        '
        Me.btn_TxnEntitySearch.Name = "btn_TxnEntitySearch"
        '
        'gbx_TxnSearch
        '
        Me.gbx_TxnSearch.Name = "gbx_TxnSearch"
        '
        'btn_TxnClear
        '
        Me.btn_TxnClear.Name = "btn_TxnClear"
        '
        'cbx_QBRecord
        '
        Me.cbx_QBRecord.Items.AddRange(New Object() { _
            "All Transaction", "SalesOrder", "Customer", "Check", "PurchaseOrder", "Vendor", "Account", "BillPaymentCheck", "BillPaymentCreditCard", "CreditCardCharge", "CreditCardCredit", "CreditMemo", "Deposit", "Employee", "InventoryAdjustment", "Item", "ItemReceipt", "JournalEntry", "OtherName", "ReceivePayment", "SalesReceipt", "SalesTaxPaymentCheck", "VendorCredit", _
            "All Transaction", "SalesOrder", "Customer", "Check", "PurchaseOrder", "Vendor", "Account", "BillPaymentCheck", "BillPaymentCreditCard", "CreditCardCharge", "CreditCardCredit", "CreditMemo", "Deposit", "Employee", "InventoryAdjustment", "Item", "ItemReceipt", "JournalEntry", "OtherName", "ReceivePayment", "SalesReceipt", "SalesTaxPaymentCheck", "VendorCredit", _
            "All Transaction", "SalesOrder", "Customer", "Check", "PurchaseOrder", "Vendor", "Account", "BillPaymentCheck", "BillPaymentCreditCard", "CreditCardCharge", "CreditCardCredit", "CreditMemo", "Deposit", "Employee", "InventoryAdjustment", "Item", "ItemReceipt", "JournalEntry", "OtherName", "ReceivePayment", "SalesReceipt", "SalesTaxPaymentCheck", "VendorCredit", _
            "All Transaction", "SalesOrder", "Customer", "Check", "PurchaseOrder", "Vendor", "Account", "BillPaymentCheck", "BillPaymentCreditCard", "CreditCardCharge", "CreditCardCredit", "CreditMemo", "Deposit", "Employee", "InventoryAdjustment", "Item", "ItemReceipt", "JournalEntry", "OtherName", "ReceivePayment", "SalesReceipt", "SalesTaxPaymentCheck", "VendorCredit", _
            "All Transaction", "SalesOrder", "Customer", "Check", "PurchaseOrder", "Vendor", "Account", "BillPaymentCheck", "BillPaymentCreditCard", "CreditCardCharge", "CreditCardCredit", "CreditMemo", "Deposit", "Employee", "InventoryAdjustment", "Item", "ItemReceipt", "JournalEntry", "OtherName", "ReceivePayment", "SalesReceipt", "SalesTaxPaymentCheck", "VendorCredit"})
        Me.cbx_QBRecord.Name = "cbx_QBRecord"
        Me.cbx_QBRecord.Size = New System.Drawing.Size(168, 21)
        '
        'gbx_QBRecord
        '
        Me.gbx_QBRecord.Name = "gbx_QBRecord"
        '
        'btn_ShowReport
        '
        Me.btn_ShowReport.Name = "btn_ShowReport"
        '
        'gbx_ListSearch
        '
        Me.gbx_ListSearch.Name = "gbx_ListSearch"
        '
        'cbx_TxnItemName
        '
        Me.cbx_TxnItemName.Name = "cbx_TxnItemName"
        '
        'cbx_TxnRefNum
        '
        Me.cbx_TxnRefNum.Name = "cbx_TxnRefNum"
        '
        'cbx_ListEntityName
        '
        Me.cbx_ListEntityName.Name = "cbx_ListEntityName"
        '
        'cbx_TxnRefDate
        '
        Me.cbx_TxnRefDate.Name = "cbx_TxnRefDate"
        '
        'cbx_ListEntityOption
        '
        Me.cbx_ListEntityOption.Name = "cbx_ListEntityOption"
        Me.cbx_ListEntityOption.Size = New System.Drawing.Size(88, 21)
        '
        'btn_TxnSearch
        '
        Me.btn_TxnSearch.Name = "btn_TxnSearch"
        '
        'tbx_SelectedItemDetail
        '
        Me.tbx_SelectedItemDetail.Name = "tbx_SelectedItemDetail"
        '
        'cbx_TxnEntityName
        '
        Me.cbx_TxnEntityName.Name = "cbx_TxnEntityName"
        '
        'rbt_TxnSingleDate
        '
        Me.rbt_TxnSingleDate.Name = "rbt_TxnSingleDate"
        '
        'cbx_ListBalance
        '
        Me.cbx_ListBalance.Name = "cbx_ListBalance"
        '
        'lbl_ListDateTo
        '
        Me.lbl_ListDateTo.Name = "lbl_ListDateTo"
        '
        'btn_PrintALL
        '
        Me.btn_PrintALL.Name = "btn_PrintALL"
        Me.btn_PrintALL.Visible = False
        '
        'rbt_TxnRange
        '
        Me.rbt_TxnRange.Name = "rbt_TxnRange"
        '
        'rbt_ListSingleDate
        '
        Me.rbt_ListSingleDate.Name = "rbt_ListSingleDate"
        '
        'rbt_ListRange
        '
        Me.rbt_ListRange.Name = "rbt_ListRange"
        '
        'btn_Select
        '
        Me.btn_Select.Name = "btn_Select"
        '
        'btn_TxnItemSearch
        '
        Me.btn_TxnItemSearch.Name = "btn_TxnItemSearch"
        '
        'tbx_TxnItemSearch
        '
        Me.tbx_TxnItemSearch.Name = "tbx_TxnItemSearch"
        '
        'lbl_TxnRefDateTo
        '
        Me.lbl_TxnRefDateTo.Name = "lbl_TxnRefDateTo"
        '
        'cbx_ListModDate
        '
        Me.cbx_ListModDate.Name = "cbx_ListModDate"
        '
        'dte_TxnDateTo
        '
        Me.dte_TxnDateTo.Name = "dte_TxnDateTo"
        '
        'tbx_TxnEntityName
        '
        Me.tbx_TxnEntityName.Name = "tbx_TxnEntityName"
        '
        'lbl_TxnRefDateFrom
        '
        Me.lbl_TxnRefDateFrom.Name = "lbl_TxnRefDateFrom"
        '
        'lbx_Result
        '
        Me.lbx_Result.Name = "lbx_Result"
        '
        'btn_ListSearch
        '
        Me.btn_ListSearch.Name = "btn_ListSearch"
        '
        'dte_TxnDateFrom
        '
        Me.dte_TxnDateFrom.Name = "dte_TxnDateFrom"
        '
        'btn_Close
        '
        Me.btn_Close.Name = "btn_Close"
        '
        'btn_ListClear
        '
        Me.btn_ListClear.Name = "btn_ListClear"
        '
        'FrmTxnListSearchForReLink
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 479)
        Me.Name = "FrmTxnListSearchForReLink"
        Me.gbx_TxnSearch.ResumeLayout(False)
        Me.gbx_QBRecord.ResumeLayout(False)
        Me.gbx_ListSearch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
