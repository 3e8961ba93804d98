' Decides, for each record read through the QBFC library, whether it passes the folder viewer's
' filter controls. bolwithInFilter reads three checkbox-enabled filters (transaction date range,
' amount comparison and paid status) straight from the form's controls on every call. No filter
' state is cached, so a change to any control takes effect on the next record checked. The record
' type argument picks a branch that converts the record to its own QBFC return interface and
' chooses which amount field stands for that record. Within a branch the tests run in the order
' date, amount, paid; the first failing test returns False, and reaching the end of a branch
' returns True.
Imports QBFC5Lib

Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form

#Region "Filter Selection Changed"
    ''' <summary>
    ''' Returns True when the record passes every active filter, with the filters combined as a
    ''' logical AND. The caller must pass the QBRecordType that matches the actual interface of
    ''' objQBRet, because each branch converts the record without checking it first. Which filters a
    ''' branch honours depends on the type: date applies to all listed types, amount to all but
    ''' InventoryAdjustment, and paid status only to Bill and Invoice.
    ''' </summary>
    Private Function bolwithInFilter(ByVal objQBRet As QBFC5Lib.IQBBase, ByVal enmQBRecordType As QBWorkHelper.QBRecordType) As Boolean
        'First we'll check conditions based on whether the filters are active
        If cbx_Filter_TxnDate.Checked = False And cbx_Filter_Amount.Checked = False And cbx_Filter_IsPaid.Checked = False Then
            ' With no filter checkbox ticked, the method returns before any conversion or field
            ' read. Every record passes here, even one whose type argument does not match its
            ' interface or whose type has no branch below.
            Return True
        End If

        ' Each ElseIf branch is self-contained and repeats the same date and amount pattern
        ' against a different field. A record type added to QBRecordType without a branch here
        ' drops to the final Else and passes every filter.
        If enmQBRecordType = QBWorkHelper.QBRecordType.PurchaseOrder Then
            ' This implicit narrowing conversion from IQBBase compiles only with Option Strict
            ' Off. At run time it throws InvalidCastException if the object does not implement the
            ' target interface, so a wrong type argument fails here instead of returning False.
            Dim objRet As QBFC5Lib.IPurchaseOrderRet = objQBRet
            ' The date pickers are read only while this checkbox is ticked; otherwise their values
            ' have no effect.
            If cbx_Filter_TxnDate.Checked = True Then
                ' Subtracting a day and using <= makes the From day inclusive whatever time of day
                ' the picker holds. With From at 10:30 on 5 March, the cut-off is 10:30 on 4
                ' March: a TxnDate of 4 March at midnight is rejected and one of 5 March is kept.
                ' With To at 10:30 on 9 March, a TxnDate of 9 March at midnight is not greater and
                ' is kept, while 10 March is rejected. Both ends are therefore inclusive for a
                ' date with no time part.
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    ' Returning here means the amount text is never parsed and the paid flag is
                    ' never read for this record.
                    Return False
                End If
            End If


            ' The date test runs first, so a record outside the range is rejected before the
            ' amount text is parsed. Unparsable amount text is therefore only met once a record
            ' inside the date range reaches this point.
            If cbx_Filter_Amount.Checked = True Then
                ' The text is parsed again for every record checked, using the current culture's
                ' number format. Empty or non-numeric text hides the record.
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                ' The operator is matched by exact string comparison against the combo box text.
                ' Any other text, including an empty box, matches none of the five cases, so no
                ' amount test is applied and the record passes this filter.
                If cbb_Filter_AmountComp.Text = "<" Then
                    ' Each case rejects the complement of its operator. For "<" with a filter of
                    ' 100, a total of 100 fails because 100 >= 100, while 99.99 passes.
                    If objRet.TotalAmount.GetValue() >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If objRet.TotalAmount.GetValue() > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    ' Equality compares Double values exactly, with no tolerance. A total that
                    ' differs from the parsed filter value in any bit is hidden.
                    If objRet.TotalAmount.GetValue() <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If objRet.TotalAmount.GetValue() < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    ' For ">" with a filter of 100, a total of exactly 100 is rejected and 100.01
                    ' is kept.
                    If objRet.TotalAmount.GetValue() <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            ' Purchase orders never read the paid checkbox, so with only the paid filter ticked
            ' every purchase order reaches this line and passes.
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Bill Then
            ' Bills compare AmountDue rather than a transaction total. The amount filter therefore
            ' tests what remains owed on the bill.
            Dim objRet As QBFC5Lib.IBillRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If


            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                ' This uses the same per-record parse as the purchase order branch; unparsable
                ' text hides the bill before its amount or paid flag is read.
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                If cbb_Filter_AmountComp.Text = "<" Then
                    If objRet.AmountDue.GetValue() >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If objRet.AmountDue.GetValue() > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If objRet.AmountDue.GetValue() <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If objRet.AmountDue.GetValue() < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If objRet.AmountDue.GetValue() <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            ' Only this branch and the Invoice branch apply the paid filter; every other record
            ' type ignores cbx_Filter_IsPaid.
            If cbx_Filter_IsPaid.Checked = True Then
                ' Text other than exactly "Yes" or "No" applies no paid test, so the bill passes
                ' this filter.
                If cbb_Filter_IsPaid.Text = "Yes" Then
                    ' "Yes" keeps only bills whose IsPaid is True, and "No" below keeps only those
                    ' whose IsPaid is False.
                    If objRet.IsPaid.GetValue() = False Then
                        Return False
                    End If
                ElseIf cbb_Filter_IsPaid.Text = "No" Then
                    If objRet.IsPaid.GetValue() = True Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.BillPaymentCheck Then
            ' Bill payments by check compare their Amount field and have no paid test.
            Dim objRet As QBFC5Lib.IBillPaymentCheckRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If


            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                If cbb_Filter_AmountComp.Text = "<" Then
                    If objRet.Amount.GetValue() >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If objRet.Amount.GetValue() > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If objRet.Amount.GetValue() <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If objRet.Amount.GetValue() < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If objRet.Amount.GetValue() <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.BillPaymentCreditCard Then
            ' Bill payments by credit card follow the same rules as bill payments by check, using
            ' Amount.
            Dim objRet As QBFC5Lib.IBillPaymentCreditCardRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If


            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                If cbb_Filter_AmountComp.Text = "<" Then
                    If objRet.Amount.GetValue() >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If objRet.Amount.GetValue() > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If objRet.Amount.GetValue() <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If objRet.Amount.GetValue() < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If objRet.Amount.GetValue() <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.VendorCredit Then
            ' Vendor credits compare CreditAmount, their only amount field used here.
            Dim objRet As QBFC5Lib.IVendorCreditRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If


            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                If cbb_Filter_AmountComp.Text = "<" Then
                    If objRet.CreditAmount.GetValue() >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If objRet.CreditAmount.GetValue() > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If objRet.CreditAmount.GetValue() <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If objRet.CreditAmount.GetValue() < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If objRet.CreditAmount.GetValue() <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.ItemReceipt Then
            ' Item receipts compare TotalAmount in the same way as purchase orders.
            Dim objRet As QBFC5Lib.IItemReceiptRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If


            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                If cbb_Filter_AmountComp.Text = "<" Then
                    If objRet.TotalAmount.GetValue() >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If objRet.TotalAmount.GetValue() > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If objRet.TotalAmount.GetValue() <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If objRet.TotalAmount.GetValue() < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If objRet.TotalAmount.GetValue() <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Estimate Then
            ' From this branch on, the amount is read once into a local before the operator is
            ' chosen; the comparisons give the same result as reading the field in each case.
            Dim objRet As QBFC5Lib.IEstimateRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If


            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                ' Reading the total after the parse means a record with unparsable filter text is
                ' hidden without its total being read.
                Dim dblTotalAmount As Double = objRet.TotalAmount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblTotalAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblTotalAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblTotalAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblTotalAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblTotalAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.SalesOrder Then
            ' Sales orders compare TotalAmount and ignore the paid checkbox.
            Dim objRet As QBFC5Lib.ISalesOrderRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                'Get the transaction total amount
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblTotalAmount As Double = objRet.TotalAmount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblTotalAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblTotalAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblTotalAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblTotalAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblTotalAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Invoice Then
            ' Invoices are the second type that honours the paid filter.
            Dim objRet As QBFC5Lib.IInvoiceRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                ' Invoices compare Subtotal rather than a total, so with an operator of "=" the
                ' filter value must equal the subtotal exactly.
                Dim dblSubtotal As Double = objRet.Subtotal.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblSubtotal >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblSubtotal > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblSubtotal <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblSubtotal < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblSubtotal <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            ' The paid test runs after the amount test, so an invoice rejected on amount never has
            ' IsPaid read.
            If cbx_Filter_IsPaid.Checked = True Then
                If cbb_Filter_IsPaid.Text = "Yes" Then
                    If objRet.IsPaid.GetValue() = False Then
                        Return False
                    End If
                ElseIf cbb_Filter_IsPaid.Text = "No" Then
                    If objRet.IsPaid.GetValue() = True Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.SalesReceipt Then
            ' Sales receipts compare TotalAmount.
            Dim objRet As QBFC5Lib.ISalesReceiptRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblTotalAmount As Double = objRet.TotalAmount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblTotalAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblTotalAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblTotalAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblTotalAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblTotalAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.ReceivePayment Then
            ' Received payments compare TotalAmount.
            Dim objRet As QBFC5Lib.IReceivePaymentRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblTotalAmount As Double = objRet.TotalAmount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblTotalAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblTotalAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblTotalAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblTotalAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblTotalAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.CreditMemo Then
            ' Credit memos compare TotalAmount.
            Dim objRet As QBFC5Lib.ICreditMemoRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblTotalAmount As Double = objRet.TotalAmount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblTotalAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblTotalAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblTotalAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblTotalAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblTotalAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.JournalEntry Then
            ' Journal entries have no single total field, so the amount is derived from their
            ' lines below.
            Dim objRet As QBFC5Lib.IJournalEntryRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                ' The text is parsed before the line list is checked, so bad amount text hides
                ' even a journal entry that has no lines.
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                'make sure we have journal lines to start checking amounts
                If objRet.ORJournalLineList IsNot Nothing Then
                    ' Only credit lines add to this sum; debit lines are skipped. For credit lines
                    ' of 100 and 50 the sum is 150, so ">= 200" rejects the entry and "=" with 150
                    ' keeps it. A line list with no credit lines leaves the sum at 0.
                    Dim dblTotalAmount As Double = 0
                    ' Count - 1 is -1 for an empty list, so the loop body never runs and the sum
                    ' stays 0.
                    For i As Integer = 0 To objRet.ORJournalLineList.Count - 1
                        'get the sum of all credit lines
                        If objRet.ORJournalLineList.GetAt(i).ortype = ENORJournalLine.orjlJournalCreditLine Then
                            dblTotalAmount = dblTotalAmount + objRet.ORJournalLineList.GetAt(i).JournalCreditLine.Amount.GetValue()
                        End If
                    Next
                    ' This comparison runs only when the line list exists; with no list the entry
                    ' skips the amount test and passes it.
                    If cbb_Filter_AmountComp.Text = "<" Then
                        If dblTotalAmount >= dblFilter Then
                            Return False
                        End If
                    ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                        If dblTotalAmount > dblFilter Then
                            Return False
                        End If
                    ElseIf cbb_Filter_AmountComp.Text = "=" Then
                        If dblTotalAmount <> dblFilter Then
                            Return False
                        End If
                    ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                        If dblTotalAmount < dblFilter Then
                            Return False
                        End If
                    ElseIf cbb_Filter_AmountComp.Text = ">" Then
                        If dblTotalAmount <= dblFilter Then
                            Return False
                        End If
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.InventoryAdjustment Then
            ' Inventory adjustments apply only the date filter. An active amount filter, even with
            ' unparsable text, never hides them.
            Dim objRet As QBFC5Lib.IInventoryAdjustmentRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Check Then
            ' Checks compare their Amount field.
            Dim objRet As QBFC5Lib.ICheckRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblAmount As Double = objRet.Amount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If

            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Then
            ' Sales tax payments by check compare Amount in the same way as checks.
            Dim objRet As QBFC5Lib.ISalesTaxPaymentCheckRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblAmount As Double = objRet.Amount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Deposit Then
            ' Deposits compare DepositTotal.
            Dim objRet As QBFC5Lib.IDepositRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblAmount As Double = objRet.DepositTotal.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.CreditCardCharge Then
            ' Credit card charges compare Amount.
            Dim objRet As QBFC5Lib.ICreditCardChargeRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblAmount As Double = objRet.Amount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.CreditCardCredit Then
            ' Credit card credits compare Amount.
            Dim objRet As QBFC5Lib.ICreditCardCreditRet = objQBRet
            If cbx_Filter_TxnDate.Checked = True Then
                If objRet.TxnDate.GetValue() <= dtp_Filter_From.Value.AddDays(-1) Or objRet.TxnDate.GetValue() > dtp_Filter_To.Value Then
                    Return False
                End If
            End If

            If cbx_Filter_Amount.Checked = True Then
                Dim dblFilter As Double
                If Not Double.TryParse(tbx_Filter_Amount.Text, dblFilter) Then Return False
                Dim dblAmount As Double = objRet.Amount.GetValue()
                If cbb_Filter_AmountComp.Text = "<" Then
                    If dblAmount >= dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "<=" Then
                    If dblAmount > dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = "=" Then
                    If dblAmount <> dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">=" Then
                    If dblAmount < dblFilter Then
                        Return False
                    End If
                ElseIf cbb_Filter_AmountComp.Text = ">" Then
                    If dblAmount <= dblFilter Then
                        Return False
                    End If
                End If
            End If
            Return True
        Else
            ' Record types without a branch pass every active filter, because no field of theirs
            ' is read.
            Return True
        End If
    End Function
#End Region

End Class
