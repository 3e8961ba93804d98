Partial Friend Class FrmTxnListSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends exactly one query request to qbRequestSet for the given record type, with filters
    ''' taken from the form's search controls. All ticked filters go into the same request, so a
    ''' returned transaction has to pass every one of them. A record type not listed below appends
    ''' nothing. The response to this query comes back at the same position in the response list as
    ''' the order in which requests were appended to the set.
    ''' </summary>
    Private Sub AppendTxnSearch(ByVal qbRequestSet As QBFC5Lib.IMsgSetRequest, ByVal enmQBRType As QBWorkHelper.QBRecordType)
        ' enmQBRType is tested against one QBRecordType member after another, and the first member
        ' that is equal picks the branch. The Sub returns nothing, so its whole effect is the
        ' request it adds to qbRequestSet. A caller that expects one appended request per call
        ' ends up one position short whenever it passes a type that no branch tests for.
        If enmQBRType = QBWorkHelper.QBRecordType.Invoice Then
            ' Filling the InvoiceFilter branch of ORInvoiceQuery makes the query select by filter
            ' rather than by a list of transaction IDs or reference numbers. An OR element in QBFC
            ' holds only one of its choices, so only this branch may be filled.
            Dim objTxnQuery As QBFC5Lib.IInvoiceQuery = qbRequestSet.AppendInvoiceQueryRq()
            ' OwnerIDList asks the accounting system to return, with each transaction, the private
            ' data extension fields registered under this owner ID. Without it those extension
            ' values are left out of the response. Every branch below repeats the same ID, so a
            ' change here has to be made in all of them to keep results uniform across record
            ' types.
            objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
            ' MaxReturned caps how many transactions the request can return at
            ' INT_MAX_SEARCH_RESULT. It is set before any optional filter, so every search stays
            ' bounded, even one with no boxes ticked.
            objTxnQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
            ' Each filter is added only when its own checkbox is ticked. Unticked filters leave
            ' their part of the request empty, so they do not restrict the result.
            If Me.cbx_TxnEntityName.Checked = True Then
                ' The entity filter matches on full name. A job must be entered with its parent
                ' path, for example "Customer:Job", and the text has to match exactly. Only one
                ' name is ever added, and the text box is read as typed, without trimming.
                objTxnQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
            End If
            ' Inside this block the checkbox only switches the reference filter on. The match mode
            ' comes from cbx_TxnRefOptions and the text comes from tbx_TxnRefNum, so both have to
            ' be set before anything is sent. SelectedItem is typed as Object, so each test below
            ' compares it with a string at run time rather than at compile time.
            If Me.cbx_TxnRefNum.Checked = True Then
                ' The option is matched by its exact text against the combo's items. Renaming an
                ' item in the designer, including the "Start with..." wording, quietly drops the
                ' reference filter. With no selection, or any other item, the reference checkbox
                ' has no effect.
                If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                    ' MatchCriterion and RefNumber are always set as a pair, because the reference
                    ' filter needs both a match mode and the text to match. For a reference
                    ' "INV-1001": Contains "100", Start with "INV" and Ends with "01" each match
                    ' it.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                    ' The reference text goes in exactly as typed, with no trimming and no check
                    ' for a blank box. A ticked reference search with an empty text box therefore
                    ' still sends a match criterion together with an empty reference.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                    ' The three option branches differ only in the ENMatchCriterion value passed
                    ' here. The RefNumber line under each of them is identical, so a change to how
                    ' the text is read has to be made three times for every record type.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                    ' Only one of the three option tests can succeed for a given SelectedItem, so
                    ' MatchCriterion and RefNumber are each set at most once in any one request.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                    ' mcStartsWith needs the text at the front of the reference. For "INV-1001",
                    ' Start with "INV-1" matches, while Start with "1001" does not, although Ends
                    ' with "1001" would.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                End If
            End If
            ' The date filter works on the transaction date through TxnDateRangeFilter, not on the
            ' modified date. It uses explicit dates rather than a date macro.
            If Me.cbx_TxnRefDate.Checked = True Then
                ' If neither date radio button is checked, no date filter is added, even though
                ' the date checkbox is ticked.
                If rbt_TxnSingleDate.Checked = True Then
                    ' A single-date search sends the same picked day as both the From and To
                    ' bound, which gives a one-day inclusive range. In this mode dte_TxnDateTo is
                    ' not read at all.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ' Both bounds carry the same picked value. For a picked day of 3 June, From
                    ' and To are both 3 June, so only invoices whose transaction date is 3 June
                    ' come back.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                ElseIf rbt_TxnRange.Checked = True Then
                    ' The range uses the two pickers exactly as they stand. The code never checks
                    ' or swaps the order of From and To before sending them.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ' For From 1 May and To 31 May, the request covers invoices dated from 1 May
                    ' through 31 May. This path runs only when the single-date button is not
                    ' checked, because that button is tested first.
                    objTxnQuery.ORInvoiceQuery.InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                End If
            End If
        ElseIf enmQBRType = QBWorkHelper.QBRecordType.SalesOrder Then
            ' Sales orders expose their filter under ORTxnNoAccountQuery.TxnFilterNoAccount, which
            ' has no account element. The entity, reference and date parts have the same shape as
            ' in the other branches.
            Dim objTxnQuery As QBFC5Lib.ISalesOrderQuery = qbRequestSet.AppendSalesOrderQueryRq()
            ' The sales order request carries the same owner ID as the invoice request, so
            ' extension fields are asked for on both record types alike.
            objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
            ' Filling TxnFilterNoAccount is what selects the filter choice of ORTxnNoAccountQuery.
            ' The cap and the name, reference and date filters below all live in that one element.
            objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
            ' With this box unticked the search is not narrowed by name at all. With nothing
            ' ticked, the request asks for every sales order up to the cap.
            If Me.cbx_TxnEntityName.Checked = True Then
                ' The name is added even when the text box is blank. Nothing here stops an empty
                ' string from becoming the single entry in FullNameList.
                objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
            End If
            ' When this box is unticked, neither cbx_TxnRefOptions nor tbx_TxnRefNum is read for
            ' sales orders, whatever they hold.
            If Me.cbx_TxnRefNum.Checked = True Then
                If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                    ' With Contains, the text can sit anywhere in the reference. For "SO-2045",
                    ' Contains "204" matches because those characters appear in the middle.
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                    ' With Ends with, the text has to sit at the end. For "SO-2045", Ends with
                    ' "45" matches, but Ends with "20" does not.
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                    ' With Start with, the text has to sit at the front. For "SO-2045", Start with
                    ' "SO-" matches every sales order that uses that prefix.
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                End If
            End If
            ' The date block is the last filter added for sales orders. A sales order has to meet
            ' the name, reference and date filters together, whichever of them were set.
            If Me.cbx_TxnRefDate.Checked = True Then
                ' The single-date test comes first. If both radio buttons ever reported Checked,
                ' the single-date path would win and the range would be skipped.
                If rbt_TxnSingleDate.Checked = True Then
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ' For a picked day of 10 October, both bounds are 10 October, so the request
                    ' selects sales orders from that one day.
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                ElseIf rbt_TxnRange.Checked = True Then
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ' The To bound is the only place where dte_TxnDateTo is read for sales orders,
                    ' and it is read only in range mode.
                    objTxnQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                End If
            End If
        Else
            ' The remaining record types are handled under this Else. Splitting them off from the
            ' first two branches does not change which branch runs, because each type matches
            ' exactly one test.
            If enmQBRType = QBWorkHelper.QBRecordType.Check Then
                ' Each branch declares its own objTxnQuery because every query interface is a
                ' different type. The filter steps are copied per branch, so a change to how a
                ' filter is built has to be repeated in each branch that carries it.
                Dim objTxnQuery As QBFC5Lib.ICheckQuery = qbRequestSet.AppendCheckQueryRq()
                ' The check request is appended to the set before any filter is set on it. If a
                ' later SetValue fails, a partly filled check query is already sitting in
                ' qbRequestSet.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' Most transaction types share this generic ORTxnQuery.TxnFilter path. The
                ' branches that follow differ only in the query interface and the Append call,
                ' unless noted.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                ' Each of the three optional filters has its own checkbox. That gives 2 × 4 × 3 =
                ' 24 filter shapes for checks: name on or off; reference off or one of three
                ' criteria; date off, single or range.
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The name goes into FullNameList, the by-name choice of OREntityFilter. Only
                    ' that choice is filled, so the entity filter here never selects by list ID.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The reference filter combines with the name filter. With the name "VendorA" and
                ' Start with "10", only checks for VendorA whose reference starts with "10" are
                ' returned.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a check reference "2045", Contains "04" matches because "04" appears
                        ' inside it.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For the same reference "2045", Ends with "45" matches, while Ends with
                        ' "20" does not.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "2045", Start with "20" matches. A reference such as "12045" would
                        ' not match, even though it contains "2045".
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' Which date path runs depends only on the radio buttons, and the date values come
                ' only from the two pickers. The name and reference controls have no influence on
                ' it.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 15 January sends 15 January as the From bound here.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The To bound repeats that same 15 January, so the range is one day wide.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' Range mode reads the first picker for the lower bound.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' With From 1 January and To 31 March, checks dated anywhere in those
                        ' three months match.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.Bill Then
                ' Bills use their own ORBillQuery.BillFilter instead of the generic TxnFilter. The
                ' entity, reference and date filters set on it follow the same steps as the other
                ' branches.
                Dim objTxnQuery As QBFC5Lib.IBillQuery = qbRequestSet.AppendBillQueryRq()
                ' Bills carry the same owner ID, so a bill in the response comes with the same
                ' extension fields as the other types.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' Filling BillFilter selects the filter choice of ORBillQuery, and this
                ' MaxReturned caps the bill request on its own. If other requests go into the same
                ' set, each is capped separately, so with a cap of 100 and two record types the
                ' total could reach 200.
                objTxnQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                ' The bill search uses the same checkbox as every other type, so one tick narrows
                ' whichever record type is passed in.
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' As in the other branches, a blank text box still adds an empty name here.
                    ' The check is on the checkbox, not on the text.
                    objTxnQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The reference block for bills reads the same three controls as the other
                ' branches. A ticked box with no matching combo item sets no reference filter.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a bill reference "B-330", Contains "33" matches.
                        objTxnQuery.ORBillQuery.BillFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORBillQuery.BillFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "B-330", Ends with "30" matches, while Ends with "B-" does not.
                        objTxnQuery.ORBillQuery.BillFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORBillQuery.BillFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "B-330", Start with "B-" matches every bill whose reference uses
                        ' that prefix.
                        objTxnQuery.ORBillQuery.BillFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORBillQuery.BillFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The date filter is skipped entirely when the date box is unticked, so bills of
                ' any date can come back, limited only by the other ticked filters and the cap.
                If Me.cbx_TxnRefDate.Checked = True Then
                    ' The single-date and range paths exclude each other through If and ElseIf, so
                    ' at most one pair of bounds is ever set.
                    If rbt_TxnSingleDate.Checked = True Then
                        objTxnQuery.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' Both bill bounds are taken from the first picker, so the second picker's
                        ' value does not matter here.
                        objTxnQuery.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        objTxnQuery.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The bill range is sent as the pickers hold it. With From 1 July and To
                        ' 31 July, bills dated within July match.
                        objTxnQuery.ORBillQuery.BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.PurchaseOrder Then
                ' Purchase orders take the generic TxnFilter path, with the same name, reference
                ' and date steps as checks.
                Dim objTxnQuery As QBFC5Lib.IPurchaseOrderQuery = qbRequestSet.AppendPurchaseOrderQueryRq()
                ' objTxnQuery is declared inside this ElseIf block, so its scope ends with the
                ' block. The same name in other branches refers to a different variable of a
                ' different interface type.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' With no box ticked, this request is bounded only by the cap and asks for
                ' purchase orders of any name, reference and date.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                ' When ticked, the name narrows purchase orders to a single full name, in the same
                ' way as for the other types.
                If Me.cbx_TxnEntityName.Checked = True Then
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' Purchase orders use the generic TxnFilter reference element, so all three match
                ' options work here the same way they do for checks.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a purchase order reference "PO-77", Contains "7" matches, and so
                        ' does Contains "PO".
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "PO-77", Ends with "77" matches, while Ends with "PO" does not.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "PO-77", Start with "PO" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' Purchase orders use the same transaction date range as every branch that sets a
                ' date, with no macro and no modified-date filter.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' For a picked day of 2 February, both purchase order bounds are 2
                        ' February.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, the first picker gives the earliest purchase order date
                        ' that can match.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The second picker gives the latest purchase order date that can match.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.BillPaymentCheck Then
                ' Bill payments made by check use the generic TxnFilter path. The entity filter
                ' here is the payee on the payment.
                Dim objTxnQuery As QBFC5Lib.IBillPaymentCheckQuery = qbRequestSet.AppendBillPaymentCheckQueryRq()
                ' The bill payment request gets the same owner ID as the others. A change to that
                ' ID has to be repeated here too.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The cap is applied before the optional filters, so even a bill payment search
                ' with nothing ticked is limited to INT_MAX_SEARCH_RESULT results.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' Ticked filters work together. With the payee "VendorA" and a single date of
                    ' 5 March, only payments to VendorA dated 5 March come back.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' For bill payments by check, the reference controls are read in the same order as
                ' elsewhere: first the checkbox, then the combo item, then the text.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a payment reference "5521", Contains "52" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "5521", Ends with "21" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "5521", Start with "55" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The bill payment date filter follows the same three outcomes as elsewhere:
                ' nothing, one day, or a range.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' Single-day mode sets the From bound of the bill payment request from
                        ' dte_TxnDateFrom.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The To bound repeats dte_TxnDateFrom, which makes the bill payment range
                        ' a single day.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, the From bound comes from the first picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The To bound comes from the second picker and is sent without comparison
                        ' to the From bound.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.BillPaymentCreditCard Then
                ' Bill payments made by credit card use the same generic TxnFilter path as bill
                ' payments made by check.
                Dim objTxnQuery As QBFC5Lib.IBillPaymentCreditCardQuery = qbRequestSet.AppendBillPaymentCreditCardQueryRq()
                ' The credit card bill payment request is appended first and filled afterwards, so
                ' the set already holds it while the filters are added.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' This cap applies to credit card bill payments only. Bill payments by check are a
                ' separate record type with their own request.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' A name that matches no entity leaves this request empty. Nothing is added
                    ' for the other filters to fall back on.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' A reference filter can be sent only when both the checkbox and a recognised
                ' combo item are set.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a reference "CC-90", Contains "C-9" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "CC-90", Ends with "90" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "CC-90", Start with "CC" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The date block for credit card bill payments reads the radio buttons only when
                ' the date box is ticked.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' For a picked day of 28 February, the From bound is 28 February.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The To bound is also 28 February, so the range holds one day.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' The range path uses the first picker for From.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' The range path uses the second picker for To.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.CreditCardCharge Then
                ' Credit card charges use the generic TxnFilter path, with the same three optional
                ' filters.
                Dim objTxnQuery As QBFC5Lib.ICreditCardChargeQuery = qbRequestSet.AppendCreditCardChargeQueryRq()
                ' Credit card charges use their own Append call and interface but otherwise follow
                ' the generic TxnFilter steps.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' Because MaxReturned is set on TxnFilter, it sits in the same element as the
                ' filters added below.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                ' Leaving the name unticked lets charges for any name through, up to the cap.
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' One full name is added. Charges under a different spelling of that name do
                    ' not match.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The reference for charges is matched with the same three criteria, chosen by the
                ' combo.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a charge reference "7701", Contains "70" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "7701", Ends with "01" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "7701", Start with "77" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' Without a tick on the date box, no date element is added, so charges of every
                ' date are eligible.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 9 May sets From to 9 May.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 9 May, so only charges dated 9 May match.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From is read from dte_TxnDateFrom.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To is read from dte_TxnDateTo.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.CreditCardCredit Then
                ' Credit card credits mirror the charge branch above, on ICreditCardCreditQuery.
                Dim objTxnQuery As QBFC5Lib.ICreditCardCreditQuery = qbRequestSet.AppendCreditCardCreditQueryRq()
                ' Credit card credits get the same owner ID request as charges, so both come back
                ' with the same extension fields.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The credit request is capped on its own TxnFilter, separately from any charge
                ' request in the same set.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The name filter for credits is the same single full-name entry as for
                    ' charges.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' With the reference box ticked but no matching combo item, credits are not
                ' filtered by reference.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a credit reference "R-15", Contains "-1" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "R-15", Ends with "15" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "R-15", Start with "R-" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The credit date filter reads the same two pickers as every other branch.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 1 April sets From to 1 April.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To repeats 1 April, so the range covers only that day.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' For a range from 1 April to 30 April, this line sets 1 April.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' For that same range, this line sets 30 April.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.CreditMemo Then
                ' Credit memos use the generic TxnFilter path. Their result cap comes from the
                ' same INT_MAX_SEARCH_RESULT as every other type.
                Dim objTxnQuery As QBFC5Lib.ICreditMemoQuery = qbRequestSet.AppendCreditMemoQueryRq()
                ' Credit memos get the same owner ID, keeping the extension fields in their
                ' response in line with the other types.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' A credit memo search with nothing ticked still sends this cap, so the response
                ' is bounded.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' With the name box ticked, only credit memos for that exact full name can
                    ' match.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The reference filter for credit memos is skipped whenever its checkbox is clear,
                ' whatever the combo shows.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a memo reference "CM-404", Contains "40" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "CM-404", Ends with "04" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "CM-404", Start with "CM" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The credit memo date filter adds a third condition that a memo has to meet along
                ' with any name and reference set above.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 20 August sets From to 20 August.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 20 August, so only memos dated that day match.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from the first picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from the second picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.Deposit Then
                ' Deposits use their own ORDepositQuery.DepositFilter, which is filled with the
                ' cap, the entity name and the date only.
                Dim objTxnQuery As QBFC5Lib.IDepositQuery = qbRequestSet.AppendDepositQueryRq()
                ' The deposit request carries the same owner ID as every other branch.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' Filling DepositFilter selects the filter choice of ORDepositQuery. With only the
                ' name and date filters available, deposits have 2 × 3 = 6 filter shapes instead
                ' of 24.
                objTxnQuery.ORDepositQuery.DepositFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The deposit name filter takes the same single full name as the other
                    ' branches, and it is sent even when blank.
                    objTxnQuery.ORDepositQuery.DepositFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' This branch adds no reference-number filter. For deposits the reference checkbox
                ' and match option are never read, so only the name and the date narrow the
                ' search.
                If Me.cbx_TxnRefDate.Checked = True Then
                    ' For deposits the date is the only narrowing left apart from the name,
                    ' because this branch sets no reference filter.
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 12 November sets From to 12 November.
                        objTxnQuery.ORDepositQuery.DepositFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 12 November, so only deposits dated that day match.
                        objTxnQuery.ORDepositQuery.DepositFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, the deposit From bound comes from the first picker.
                        objTxnQuery.ORDepositQuery.DepositFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, the deposit To bound comes from the second picker.
                        objTxnQuery.ORDepositQuery.DepositFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.Estimate Then
                ' Estimates use the generic TxnFilter path, not the no-account filter used for
                ' sales orders.
                Dim objTxnQuery As QBFC5Lib.IEstimateQuery = qbRequestSet.AppendEstimateQueryRq()
                ' Estimates get the same owner ID, so the extension fields come back with them
                ' too.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The estimate cap sits on TxnFilter. Estimates and sales orders therefore use
                ' different filter elements even though the steps look alike.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                ' With the name unticked, estimates for any name are eligible.
                If Me.cbx_TxnEntityName.Checked = True Then
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The estimate reference filter is built from the same three controls as the
                ' others.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For an estimate reference "E-12", Contains "-1" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "E-12", Ends with "12" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "E-12", Start with "E-" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The estimate date block adds nothing when its checkbox is clear.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 6 December sets From to 6 December.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To repeats 6 December.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from dte_TxnDateFrom.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from dte_TxnDateTo.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.InventoryAdjustment Then
                ' Inventory adjustments use TxnFilterWithItemFilter, which adds an item filter to
                ' the usual entity, reference and date filters.
                Dim objTxnQuery As QBFC5Lib.IInventoryAdjustmentQuery = qbRequestSet.AppendInventoryAdjustmentQueryRq()
                ' The inventory adjustment request is appended before its filters, like every
                ' other branch.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' Filling TxnFilterWithItemFilter selects the filter choice of
                ' ORInventoryAdjustmentQuery. With the item filter added below, adjustments have 2
                ' × 4 × 3 × 2 = 48 filter shapes.
                objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The entity filter for adjustments is set before the item filter. The two
                    ' filters are independent, so one can be ticked without the other.
                    objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The reference filter for adjustments is built the same way as for the generic
                ' types, on TxnFilterWithItemFilter.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For an adjustment reference "ADJ-3", Contains "J-" matches.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "ADJ-3", Ends with "3" matches.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "ADJ-3", Start with "ADJ" matches.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The date filter is set before the item filter, but both end up in the same
                ' element, so every ticked filter applies together.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 30 June sets From to 30 June.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 30 June, so adjustments from that day only.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, the adjustment From bound comes from the first picker.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, the adjustment To bound comes from the second picker.
                        objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
                ' This is the only branch that reads the item search box. For every other record
                ' type cbx_TxnItemName has no effect.
                If Me.cbx_TxnItemName.Checked = True Then
                    ' The item is matched on its full name. A subitem therefore has to be entered
                    ' with its parent path, for example "Parent:Sub". Only one item name is ever
                    ' added.
                    objTxnQuery.ORInventoryAdjustmentQuery.TxnFilterWithItemFilter.ItemFilter.ORItemFilter.FullNameList.Add(Me.tbx_TxnItemSearch.Text)
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.ItemReceipt Then
                ' Item receipts use the generic TxnFilter path. The item checkbox is not read
                ' here.
                Dim objTxnQuery As QBFC5Lib.IItemReceiptQuery = qbRequestSet.AppendItemReceiptQueryRq()
                ' Item receipts get the same owner ID as the other types.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The item receipt cap sits on the generic TxnFilter, which carries no item filter
                ' in this branch.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The name filter narrows item receipts to one full name when ticked.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The item receipt reference filter is read only when its checkbox is ticked.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a receipt reference "IR-8", Contains "R-" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "IR-8", Ends with "8" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "IR-8", Start with "IR" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' With the date box clear, item receipts of every date are eligible, up to the
                ' cap.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 14 March sets From to 14 March.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To repeats 14 March.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from dte_TxnDateFrom.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from dte_TxnDateTo.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.JournalEntry Then
                ' Journal entries use the generic TxnFilter path. The entity name is matched as a
                ' full name, the same as in every other branch.
                Dim objTxnQuery As QBFC5Lib.IJournalEntryQuery = qbRequestSet.AppendJournalEntryQueryRq()
                ' Journal entries are requested with the same owner ID as every other type.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The journal entry cap is set before any filter, like the cap in every other
                ' branch.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' One full name is added for journal entries, as in the other branches.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The journal entry reference filter depends on the same three controls as
                ' elsewhere.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a journal reference "JE-100", Contains "10" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "JE-100", Ends with "00" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "JE-100", Start with "JE" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The journal entry date filter uses the transaction date bounds only.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 31 December sets From to 31 December.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 31 December.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from the first picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from the second picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.ReceivePayment Then
                ' Received payments use the generic TxnFilter path, with the cap set before the
                ' optional filters.
                Dim objTxnQuery As QBFC5Lib.IReceivePaymentQuery = qbRequestSet.AppendReceivePaymentQueryRq()
                ' Received payments share the owner ID used by every branch.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' A payment search with nothing ticked returns received payments up to this cap,
                ' with no other limit.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The name filter for received payments takes one full name.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The payment reference filter runs only when its box is ticked and the combo
                ' shows a recognised item.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a payment reference "P-61", Contains "6" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "P-61", Ends with "61" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "P-61", Start with "P-" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The received payment date block follows the same single or range choice as the
                ' others.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 4 September sets From to 4 September.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To repeats 4 September.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from dte_TxnDateFrom.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from dte_TxnDateTo.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.SalesReceipt Then
                ' Sales receipts use the generic TxnFilter path, with the same three optional
                ' filters.
                Dim objTxnQuery As QBFC5Lib.ISalesReceiptQuery = qbRequestSet.AppendSalesReceiptQueryRq()
                ' Sales receipts get the same owner ID, so their extension fields come back like
                ' the other types'.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The sales receipt cap is set on TxnFilter, the same element that holds its
                ' optional filters.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' With the name box ticked, only receipts for that exact full name can match.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The sales receipt reference filter is built from the same controls as the other
                ' branches.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a receipt reference "SR-9", Contains "R-" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "SR-9", Ends with "9" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "SR-9", Start with "SR" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' Without a tick on the date box, receipts of any date are eligible.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 18 April sets From to 18 April.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 18 April.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from the first picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from the second picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Then
                ' Sales tax payment checks use TxnFilterWithItemFilter under
                ' ORSalesTaxPaymentCheckQuery, rather than the generic TxnFilter.
                Dim objTxnQuery As QBFC5Lib.ISalesTaxPaymentCheckQuery = qbRequestSet.AppendSalesTaxPaymentCheckQueryRq()
                ' Sales tax payment checks get the same owner ID as the other types.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' Filling TxnFilterWithItemFilter selects the filter choice of
                ' ORSalesTaxPaymentCheckQuery. Although this element has room for an item filter,
                ' this branch never reads cbx_TxnItemName, so only the name, reference and date
                ' narrow the search.
                objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The payee name filter takes one full name when ticked.
                    objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The reference filter here uses the same three options as the generic branches.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a reference "ST-5", Contains "T-" matches.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "ST-5", Ends with "5" matches.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "ST-5", Start with "ST" matches.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The date filter is set on TxnFilterWithItemFilter, the same element as the cap.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 1 October sets From to 1 October.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To repeats 1 October.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from dte_TxnDateFrom.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from dte_TxnDateTo.
                        objTxnQuery.ORSalesTaxPaymentCheckQuery.TxnFilterWithItemFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            ElseIf enmQBRType = QBWorkHelper.QBRecordType.VendorCredit Then
                ' Vendor credits use the generic TxnFilter path. This is the last type handled, so
                ' any type not matched by now gets no request appended.
                Dim objTxnQuery As QBFC5Lib.IVendorCreditQuery = qbRequestSet.AppendVendorCreditQueryRq()
                ' Vendor credits get the same owner ID as every other branch.
                objTxnQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")
                ' The vendor credit cap sits on the generic TxnFilter, set before the optional
                ' filters.
                objTxnQuery.ORTxnQuery.TxnFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)
                If Me.cbx_TxnEntityName.Checked = True Then
                    ' The name filter narrows vendor credits to one full name when ticked.
                    objTxnQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(Me.tbx_TxnEntityName.Text)
                End If
                ' The vendor credit reference filter is read only when its checkbox is ticked.
                If Me.cbx_TxnRefNum.Checked = True Then
                    If Me.cbx_TxnRefOptions.SelectedItem = "Contains..." Then
                        ' For a credit reference "VC-21", Contains "C-2" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcContains)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Ends with..." Then
                        ' For "VC-21", Ends with "21" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcEndsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    ElseIf Me.cbx_TxnRefOptions.SelectedItem = "Start with..." Then
                        ' For "VC-21", Start with "VC" matches.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(QBFC5Lib.ENMatchCriterion.mcStartsWith)
                        objTxnQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(Me.tbx_TxnRefNum.Text)
                    End If
                End If
                ' The vendor credit date filter is the last step before the method returns.
                If Me.cbx_TxnRefDate.Checked = True Then
                    If rbt_TxnSingleDate.Checked = True Then
                        ' A single day of 22 January sets From to 22 January.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' To is also 22 January.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                    ElseIf rbt_TxnRange.Checked = True Then
                        ' In range mode, From comes from the first picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(Me.dte_TxnDateFrom.Value)
                        ' In range mode, To comes from the second picker.
                        objTxnQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(Me.dte_TxnDateTo.Value)
                    End If
                End If
            End If
        End If
    End Sub
End Class
