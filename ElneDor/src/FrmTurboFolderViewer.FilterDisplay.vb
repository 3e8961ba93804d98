' Enables or disables the filter panel's transaction-date, amount and paid-status controls
' according to the record type of the folder node selected in the tree, and gives those controls
' their starting values. UpdateFilterDisplay reads the selected node's tag and applies one of five
' enable patterns. Inside each filter that it offers, the dependent controls follow that filter's
' checkbox. InitializeFilter resets the date range, refills both combo boxes from
' objAmountCompList and objIsPaidList, zeroes the amount and disables btn_Refresh. Neither method
' ever changes a checkbox's Checked value, so a user's choices survive moves between folder types.
Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form

#Region "Control Grouping Lists"
#End Region

#Region "Filter Methods"

    ' ** Summary Builders **

    Private Sub UpdateFilterDisplay()
        ' A hidden form gets no state changes at all, so the panel keeps its previous enable
        ' pattern until the method is called again while visible.
        If (Me.Visible = False) Then
            Exit Sub
        End If

        ' The expression reads as (SelectedNode Is Nothing) = False, meaning a node is selected.
        ' With no selection, the outer Else offers all three filters.
        If (tvw_Folder.SelectedNode Is Nothing = False) Then
            ' The tag's NodeType alone selects which filters apply; nothing else on the node is
            ' read.
            Dim currTag As TFViewTreeNodeTag = tvw_Folder.SelectedNode.Tag

            ' Invoices and vendor bills get all three filters, including paid status. Or evaluates
            ' both comparisons, which is harmless here.
            If (currTag.NodeType = NodeTag.RecordNodeType.CustomerJob_InvoicesFolder Or currTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorBillsFolder) Then

                ' In every branch that offers a filter, its checkbox stays enabled while its
                ' Checked state gates the matching inputs and labels, so the user can switch a
                ' filter on or off but only edits its values when it is on.
                cbx_Filter_TxnDate.Enabled = True
                If (cbx_Filter_TxnDate.Checked = True) Then
                    dtp_Filter_From.Enabled = True
                    lbl_Filter_From.Enabled = True
                    dtp_Filter_To.Enabled = True
                    lbl_Filter_To.Enabled = True
                Else
                    dtp_Filter_From.Enabled = False
                    lbl_Filter_From.Enabled = False
                    dtp_Filter_To.Enabled = False
                    lbl_Filter_To.Enabled = False
                End If

                cbx_Filter_Amount.Enabled = True
                If (cbx_Filter_Amount.Checked = True) Then
                    cbb_Filter_AmountComp.Enabled = True
                    lbl_Filter_AmountSign.Enabled = True
                    tbx_Filter_Amount.Enabled = True

                    ' This applies only when the amount filter is on. For example, if the user
                    ' clears the box and this runs with Checked True, Text becomes "0". A box
                    ' holding only spaces has length above zero and is left unchanged.
                    If tbx_Filter_Amount.Text.Length = 0 Then
                        tbx_Filter_Amount.Text = "0"
                    End If
                Else
                    cbb_Filter_AmountComp.Enabled = False
                    lbl_Filter_AmountSign.Enabled = False
                    tbx_Filter_Amount.Enabled = False
                End If

                cbx_Filter_IsPaid.Enabled = True
                If (cbx_Filter_IsPaid.Checked = True) Then
                    cbb_Filter_IsPaid.Enabled = True
                Else
                    cbb_Filter_IsPaid.Enabled = False
                End If

            ElseIf (currTag.NodeType = NodeTag.RecordNodeType.Vendor_PurchaseOrdersFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentsByCheckFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorPaymentsByCreditCardFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Vendor_VendorCreditsFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Vendor_InventoryItemReceiptsFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.CustomerJob_EstimatesFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.CustomerJob_SalesOrdersFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.CustomerJob_SalesReceiptsFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.CustomerJob_ReceivePaymentsFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.CustomerJob_CreditMemosFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Company_JournalEntriesFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Banking_ChecksFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Banking_SalesTaxPaymentChecksFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Banking_DepositsFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Banking_CreditCardChargesFolder Or _
                currTag.NodeType = NodeTag.RecordNodeType.Banking_CreditCardCreditsFolder) Then

                ' These sixteen transaction folder types offer the date and amount filters but not
                ' paid status.
                cbx_Filter_TxnDate.Enabled = True
                If (cbx_Filter_TxnDate.Checked = True) Then
                    dtp_Filter_From.Enabled = True
                    lbl_Filter_From.Enabled = True
                    dtp_Filter_To.Enabled = True
                    lbl_Filter_To.Enabled = True
                Else
                    dtp_Filter_From.Enabled = False
                    lbl_Filter_From.Enabled = False
                    dtp_Filter_To.Enabled = False
                    lbl_Filter_To.Enabled = False
                End If

                cbx_Filter_Amount.Enabled = True
                If (cbx_Filter_Amount.Checked = True) Then
                    cbb_Filter_AmountComp.Enabled = True
                    lbl_Filter_AmountSign.Enabled = True
                    tbx_Filter_Amount.Enabled = True

                    If tbx_Filter_Amount.Text.Length = 0 Then
                        tbx_Filter_Amount.Text = "0"
                    End If
                Else
                    cbb_Filter_AmountComp.Enabled = False
                    lbl_Filter_AmountSign.Enabled = False
                    tbx_Filter_Amount.Enabled = False
                End If

                ' The paid-status checkbox and combo are both disabled whatever the checkbox's
                ' Checked value is. That value is kept, so it applies again when an invoice or
                ' bill folder is selected.
                cbx_Filter_IsPaid.Enabled = False
                cbb_Filter_IsPaid.Enabled = False

            ElseIf (currTag.NodeType = NodeTag.RecordNodeType.Company_InventoryAdjustmentsFolder) Then

                ' Inventory adjustments offer only the date range.
                cbx_Filter_TxnDate.Enabled = True
                If (cbx_Filter_TxnDate.Checked = True) Then
                    dtp_Filter_From.Enabled = True
                    lbl_Filter_From.Enabled = True
                    dtp_Filter_To.Enabled = True
                    lbl_Filter_To.Enabled = True
                Else
                    dtp_Filter_From.Enabled = False
                    lbl_Filter_From.Enabled = False
                    dtp_Filter_To.Enabled = False
                    lbl_Filter_To.Enabled = False
                End If

                ' The amount controls are disabled outright here, so the empty-text "0" default is
                ' not applied in this branch.
                cbx_Filter_Amount.Enabled = False
                cbb_Filter_AmountComp.Enabled = False
                lbl_Filter_AmountSign.Enabled = False
                tbx_Filter_Amount.Enabled = False

                cbx_Filter_IsPaid.Enabled = False
                cbb_Filter_IsPaid.Enabled = False

            ElseIf (currTag.NodeType = NodeTag.RecordNodeType.CompanyRootFolder) Then

                ' The company root gets the same full set of filters as invoices and vendor bills.
                cbx_Filter_TxnDate.Enabled = True
                If (cbx_Filter_TxnDate.Checked = True) Then
                    dtp_Filter_From.Enabled = True
                    lbl_Filter_From.Enabled = True
                    dtp_Filter_To.Enabled = True
                    lbl_Filter_To.Enabled = True
                Else
                    dtp_Filter_From.Enabled = False
                    lbl_Filter_From.Enabled = False
                    dtp_Filter_To.Enabled = False
                    lbl_Filter_To.Enabled = False
                End If

                cbx_Filter_Amount.Enabled = True
                If (cbx_Filter_Amount.Checked = True) Then
                    cbb_Filter_AmountComp.Enabled = True
                    lbl_Filter_AmountSign.Enabled = True
                    tbx_Filter_Amount.Enabled = True

                    If tbx_Filter_Amount.Text.Length = 0 Then
                        tbx_Filter_Amount.Text = "0"
                    End If
                Else
                    cbb_Filter_AmountComp.Enabled = False
                    lbl_Filter_AmountSign.Enabled = False
                    tbx_Filter_Amount.Enabled = False
                End If

                cbx_Filter_IsPaid.Enabled = True
                If (cbx_Filter_IsPaid.Checked = True) Then
                    cbb_Filter_IsPaid.Enabled = True
                Else
                    cbb_Filter_IsPaid.Enabled = False
                End If

            Else
                ' For any other node type, even the checkboxes are disabled, so no filter can be
                ' turned on or edited. Checked states are left as they were.
                cbx_Filter_TxnDate.Enabled = False
                dtp_Filter_From.Enabled = False
                lbl_Filter_From.Enabled = False
                dtp_Filter_To.Enabled = False
                lbl_Filter_To.Enabled = False

                cbx_Filter_Amount.Enabled = False
                cbb_Filter_AmountComp.Enabled = False
                lbl_Filter_AmountSign.Enabled = False
                tbx_Filter_Amount.Enabled = False

                cbx_Filter_IsPaid.Enabled = False
                cbb_Filter_IsPaid.Enabled = False
            End If
        Else
            ' With nothing selected, the panel behaves as it does for the company root: every
            ' filter is offered, gated by its checkbox.
            cbx_Filter_TxnDate.Enabled = True
            If (cbx_Filter_TxnDate.Checked = True) Then
                dtp_Filter_From.Enabled = True
                lbl_Filter_From.Enabled = True
                dtp_Filter_To.Enabled = True
                lbl_Filter_To.Enabled = True
            Else
                dtp_Filter_From.Enabled = False
                lbl_Filter_From.Enabled = False
                dtp_Filter_To.Enabled = False
                lbl_Filter_To.Enabled = False
            End If

            cbx_Filter_Amount.Enabled = True
            If (cbx_Filter_Amount.Checked = True) Then
                cbb_Filter_AmountComp.Enabled = True
                lbl_Filter_AmountSign.Enabled = True
                tbx_Filter_Amount.Enabled = True

                If tbx_Filter_Amount.Text.Length = 0 Then
                    tbx_Filter_Amount.Text = "0"
                End If
            Else
                cbb_Filter_AmountComp.Enabled = False
                lbl_Filter_AmountSign.Enabled = False
                tbx_Filter_Amount.Enabled = False
            End If

            cbx_Filter_IsPaid.Enabled = True
            If (cbx_Filter_IsPaid.Checked = True) Then
                cbb_Filter_IsPaid.Enabled = True
            Else
                cbb_Filter_IsPaid.Enabled = False
            End If
        End If

        ' Update repaints invalidated areas at once, so the new enabled states show before any
        ' further work on the UI thread.
        Me.Update()
    End Sub

    ' ** Filter Initiation **

    Private Sub InitializeFilter()
        ' The default range runs from one month before today to today, both at midnight. AddMonths
        ' clamps the day, so on March 31 the start becomes the last day of February.
        dtp_Filter_From.Value = DateTime.Today.AddMonths(-1)
        dtp_Filter_To.Value = Date.Today


        ' The combo is cleared before AddRange so that repeated calls do not duplicate the
        ' entries.
        cbb_Filter_AmountComp.Items.Clear()
        cbb_Filter_AmountComp.Items.AddRange(objAmountCompList)
        ' The first comparison entry becomes the default. Setting SelectedIndex to 0 throws
        ' ArgumentOutOfRangeException if objAmountCompList is empty.
        cbb_Filter_AmountComp.SelectedIndex = 0
        ' This matches the "0" that UpdateFilterDisplay puts into an empty amount box.
        tbx_Filter_Amount.Text = "0"


        cbb_Filter_IsPaid.Items.Clear()
        cbb_Filter_IsPaid.Items.AddRange(objIsPaidList)
        ' The first paid-status entry is the default, with the same non-empty requirement on
        ' objIsPaidList.
        cbb_Filter_IsPaid.SelectedIndex = 0

        ' The refresh button starts disabled, and nothing in these methods enables it again.
        btn_Refresh.Enabled = False
    End Sub

#End Region

End Class
