Imports QBFC5Lib

Imports ElneDor.QBWorkHelper
Imports ElneDor.QBRecordItemHelper


Partial Friend Class FrmTxnListSearch
    Inherits System.Windows.Forms.Form

#Region "Txn Search Control Clicks"
    ''' <summary>
    ''' Validates the chosen criteria, then runs either one QuickBooks query for the selected
    ''' transaction type or one batch of queries across all types. Each match is listed with its
    ''' linked files. The handler warns when a type reaches INT_MAX_SEARCH_RESULT and reports
    ''' connection or unexpected errors.
    ''' </summary>
    Private Sub btn_TxnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_TxnSearch.Click

        ' At least one criterion must be ticked. Ref Date has no text check below. For name, ref
        ' number and item, only zero-length text is rejected, so whitespace-only text passes.
        If Not cbx_TxnEntityName.Checked And Not cbx_TxnRefNum.Checked And Not cbx_TxnRefDate.Checked And Not cbx_TxnItemName.Checked Then
            ' Returning here happens before the wait cursor is set and before any QuickBooks
            ' object exists, so nothing needs undoing. The previous result list and detail text
            ' stay exactly as they were.
            ShowSmallNoticeWindow("Please enter search object.")
            Exit Sub
        End If
        ' An unticked box is ignored whatever its text box holds, because And needs both sides
        ' True. For example, with Name unticked but text typed in it, and Ref Number ticked,
        ' control goes on to the Ref Number check and the Name text plays no part here.
        If cbx_TxnEntityName.Checked And tbx_TxnEntityName.Text.Length = 0 Then
            ShowSmallNoticeWindow("Invalid input in Name.")
            Exit Sub
        End If
        ' The Ref Number rule is the same. A ticked box holding a single typed space has Length 1
        ' and passes on to the Item check.
        If cbx_TxnRefNum.Checked And tbx_TxnRefNum.Text.Length = 0 Then
            ShowSmallNoticeWindow("Invalid input in Ref Number.")
            Exit Sub
        End If
        ' The checks run in the order Name, Ref Number, Item, and each one exits on failure. When
        ' several ticked boxes are empty, only the first failing one is reported, and each click
        ' shows one notice.
        If cbx_TxnItemName.Checked And tbx_TxnItemSearch.Text.Length = 0 Then
            ShowSmallNoticeWindow("Invalid input in Item Name.")
            Exit Sub
        End If
        ' All validation exits above happen before the wait cursor is set, and every path after
        ' this point restores it.
        Me.Cursor = Cursors.WaitCursor

        ' The criteria are captured from the controls only after validation has passed and before
        ' the query runs.
        strSearchCriteria = GetSearchCriteria()

        ' This one variable holds each new display item in turn, in every branch. Each iteration
        ' assigns a fresh QBRecordAndItsList before adding it, so every list entry is its own
        ' object and reassigning the variable leaves entries already in lbx_Result unchanged.
        Dim objDisplayItem As QBRecordAndItsList

        ' The previous selection's detail is cleared even if the search later fails.
        tbx_SelectedItemDetail.ResetText()
        ' intCounter indexes records in the single-type branches and responses in the all-types
        ' branch. The all-types record loops use inti instead, so walking one response's records
        ' never moves the outer response index.
        Dim intCounter As Integer

        ' This is declared outside the Try so the catch handler can end the session.
        Dim QBSessionManager As QBSessionManager = Nothing

        ' Everything from opening the connection to preselecting the first result sits in this
        ' Try. A COM failure at any step, a failed cast of Detail, or an error raised by a helper
        ' all land in the one handler at the end, which restores the cursor and reports the error.
        Try

#Region " Inventory "
            ' A new session manager and connection are made for each search and closed again
            ' before results are shown, so no connection is held between clicks.
            QBSessionManager = New QBSessionManagerClass
            ' The second argument is the application name QuickBooks uses to identify this program
            ' when it connects. If OpenConnection throws, no session has been started and control
            ' goes straight to the outer handler.
            QBSessionManager.OpenConnection("", "SourceLink")
            ' omDontCare lets the session join the company file in whatever open mode QuickBooks
            ' is already using.
            Try
                ' BeginSession runs against the connection just opened. If it fails, the inner
                ' handler below closes that connection before the error moves on.
                QBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Catch
                ' The connection is closed here because this path fails before bolConnectionOpen
                ' is set to True. Otherwise the connection could stay open after a failed
                ' BeginSession.
                QBSessionManager.CloseConnection()
                ' The bare Throw rethrows the same exception object, so the outer handler still
                ' sees the original message, including any text its QuickBooks-not-running prefix
                ' check looks for.
                Throw
            End Try
            ' This flag is set only after both OpenConnection and BeginSession have returned. The
            ' catch handler ends the session and closes the connection only while it is True, and
            ' every branch clears it right after closing.
            bolConnectionOpen = True

            ' One request set is built per click and carries every query for that click, whether
            ' for a single type or for all of them.
            Dim msgSetRequest As IMsgSetRequest
            ' The request set uses country "US" and qbXML version 3.0. The query elements
            ' AppendTxnSearch adds must be available in that version.
            msgSetRequest = QBSessionManager.CreateMsgSetRequest("US", 3, 0)
            ' After ClearRequests the set is empty, so the requests sent are exactly those added
            ' by the AppendTxnSearch calls in the chosen branch below.
            msgSetRequest.ClearRequests()
            ' With roeContinue, QuickBooks keeps processing the remaining requests after one
            ' fails. The all-types search therefore gets one response per type, each with its own
            ' status code, instead of stopping at the first error.
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue

            ' enmQBRecordType picks one of twenty branches: nineteen single-type branches and the
            ' all-types branch at the end. Each branch sends its own request set and closes the
            ' session itself, right after DoRequests returns.
            If enmQBRecordType = QBRecordType.Invoice Then
                ' This branch reads only response index 0, so AppendTxnSearch is relied on here to
                ' add exactly one query for the given type to the set.
                AppendTxnSearch(msgSetRequest, QBRecordType.Invoice)
                ' DoRequests sends every request in the set to QuickBooks in one exchange and
                ' returns the whole response set once QuickBooks has answered. The UI thread waits
                ' on this call, which is why the wait cursor was set beforehand.
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                ' Only one query was appended, so its response is at index 0.
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                ' The session ends as soon as DoRequests returns, and everything below works on
                ' the response set already in hand. Clearing the flag tells the catch handler
                ' there is nothing left to close.
                QBSessionManager.EndSession()
                ' CloseConnection comes after EndSession, the same order the outer handler uses
                ' when it cleans up.
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                ' The list is cleared before the status check, so a failed or empty search leaves
                ' no results from a previous search on screen.
                lbx_Result.Items.Clear()
                ' The cursor is restored before the check, so the early exit below leaves it
                ' normal.
                Cursor = Cursors.Default

                ' When the check fails, the handler ends here with the list empty and the limit
                ' warning skipped.
                If Not CheckTxnResponseCode(response.StatusCode) Then
                    ' The connection is closed and the cursor restored by now, so leaving early
                    ' needs no further cleanup. The single-type branches never touch
                    ' lbx_Result.Enabled or the Select, Report and Print buttons, so those keep
                    ' whatever state they had.
                    Exit Sub
                End If

                ' Detail has to hold the list type matching this request. A different type throws
                ' and reaches the generic error handler.
                Dim retList As IInvoiceRetList = response.Detail
                ' ret holds only the current record. It is reassigned on each pass while
                ' MakeQBRecordItem and ReadLinkedFiles use it.
                Dim ret As IInvoiceRet

                ' With no records, Count is 0 and the loop does not run.
                For intCounter = 0 To retList.Count - 1
                    ' GetAt takes a zero-based index, so the bounds 0 to Count - 1 visit each
                    ' record once. With three invoices returned, intCounter takes 0, 1 and 2.
                    ret = retList.GetAt(intCounter)
                    ' The type passed to MakeQBRecordItem is the one this branch queried, so the
                    ' display item carries the same QBRecordType as the record it wraps.
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Invoice, ret), New ListOfLinkedItems)
                    ' Each record gets its own new ListOfLinkedItems, and ReadLinkedFiles fills
                    ' the display item's linked-files list from the record's DataExtRetList before
                    ' the item is listed.
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    ' Items are added in the order the records sit in retList. Nothing in this
                    ' method reorders them.
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                ' A count equal to INT_MAX_SEARCH_RESULT is taken to mean the result was cut off.
                ' A search that matches exactly that many records also shows this warning.
                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ' The notice comes after the loop, so every returned record is already listed
                    ' and stays visible behind the warning. A count one below
                    ' INT_MAX_SEARCH_RESULT shows no notice.
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If

            ElseIf enmQBRecordType = QBRecordType.SalesOrder Then
                ' Every single-type branch from here on repeats the Invoice steps with its own
                ' list and record interfaces. Keep the order the same in each: query, close,
                ' clear, restore cursor, check status, list, then warn.
                AppendTxnSearch(msgSetRequest, QBRecordType.SalesOrder)
                ' The set holds only the sales order query, so the one response read below belongs
                ' to that query alone.
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The list is read through ISalesOrderRetList and each element through
                ' ISalesOrderRet. Those two interfaces and the SalesOrder value passed to
                ' MakeQBRecordItem must all name the same transaction type.
                Dim retList As ISalesOrderRetList = response.Detail
                Dim ret As ISalesOrderRet

                ' With two sales orders returned, intCounter takes 0 and 1, and the freshly
                ' cleared list ends up showing exactly those two entries.
                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.SalesOrder, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                ' Equality is the test in every single-type branch. The all-types loop compares
                ' the same constant with >= instead.
                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.Check Then
                ' The Check query is the only request in this set, so the status checked below
                ' reflects that query and nothing else.
                AppendTxnSearch(msgSetRequest, QBRecordType.Check)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' If a Check response carried any other list type, this assignment would throw and
                ' reach the generic error handler, with the result list already cleared.
                Dim retList As ICheckRetList = response.Detail
                Dim ret As ICheckRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Check, ret), New ListOfLinkedItems)
                    ' The check is added to the list whatever ReadLinkedFiles finds, because the
                    ' Add below follows it unconditionally.
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.Bill Then
                ' Bills use the same steps and the same order as every other single-type branch,
                ' with IBillRetList and IBillRet as the interfaces.
                AppendTxnSearch(msgSetRequest, QBRecordType.Bill)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                ' CheckTxnResponseCode alone decides whether the bill records are read. When it
                ' returns True, the loop below runs even if the list turns out to hold no records.
                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                Dim retList As IBillRetList = response.Detail
                Dim ret As IBillRet

                ' With zero bills returned, the loop body never runs and the list stays empty,
                ' with no notice from this branch itself.
                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Bill, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.PurchaseOrder Then
                ' Purchase orders are queried on their own here. In the all-types search they are
                ' appended fourteenth, after journal entries.
                AppendTxnSearch(msgSetRequest, QBRecordType.PurchaseOrder)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The response's Detail is taken as an IPurchaseOrderRetList, and its elements are
                ' read as IPurchaseOrderRet in the loop below.
                Dim retList As IPurchaseOrderRetList = response.Detail
                Dim ret As IPurchaseOrderRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.PurchaseOrder, ret), New ListOfLinkedItems)
                    ' Each purchase order's DataExtRetList goes to ReadLinkedFiles together with
                    ' the linked-files list of the display item made on the line above, so each
                    ' record's links land in its own list.
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.BillPaymentCheck Then
                ' A bill payment by check is queried with its own type value, separate from the
                ' Check branch above. The two types come back through different list interfaces.
                AppendTxnSearch(msgSetRequest, QBRecordType.BillPaymentCheck)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The cast here is to IBillPaymentCheckRetList. A Check list would not fit it,
                ' even though both types involve checks.
                Dim retList As IBillPaymentCheckRetList = response.Detail
                Dim ret As IBillPaymentCheckRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.BillPaymentCheck, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                ' The warning wording says the list is incomplete. The all-types branch shows
                ' different wording that only asks the user to narrow the criteria.
                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.BillPaymentCreditCard Then
                ' The bill-payment-by-credit-card type has its own query and branch. It is not
                ' covered by the bill-payment-by-check branch above.
                AppendTxnSearch(msgSetRequest, QBRecordType.BillPaymentCreditCard)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail must be an IBillPaymentCreditCardRetList for this assignment to succeed.
                ' Any other list type throws here and reaches the generic error handler.
                Dim retList As IBillPaymentCreditCardRetList = response.Detail
                Dim ret As IBillPaymentCreditCardRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.BillPaymentCreditCard, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.CreditCardCharge Then
                ' Credit card charges and credit card credits are separate types, with separate
                ' queries and separate branches.
                AppendTxnSearch(msgSetRequest, QBRecordType.CreditCardCharge)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The list and element interfaces here are ICreditCardChargeRetList and
                ' ICreditCardChargeRet. MakeQBRecordItem below receives
                ' QBRecordType.CreditCardCharge to match them.
                Dim retList As ICreditCardChargeRetList = response.Detail
                Dim ret As ICreditCardChargeRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.CreditCardCharge, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.CreditCardCredit Then
                ' Credit card credits follow the same order of steps: query, close, clear, restore
                ' cursor, check status, list, warn.
                AppendTxnSearch(msgSetRequest, QBRecordType.CreditCardCredit)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail is read as an ICreditCardCreditRetList. Each element is then taken as an
                ' ICreditCardCreditRet.
                Dim retList As ICreditCardCreditRetList = response.Detail
                Dim ret As ICreditCardCreditRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.CreditCardCredit, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.CreditMemo Then
                ' Credit memos are queried alone here. In the combined search they come seventh,
                ' right after credit card credits.
                AppendTxnSearch(msgSetRequest, QBRecordType.CreditMemo)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The cast to ICreditMemoRetList must match the type the query was built for, or
                ' the assignment throws.
                Dim retList As ICreditMemoRetList = response.Detail
                Dim ret As ICreditMemoRet

                ' With five credit memos returned, intCounter runs 0 to 4 and five entries are
                ' added in response order.
                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.CreditMemo, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.Deposit Then
                ' The deposit query is the only request in this set, so index 0 below is its
                ' response.
                AppendTxnSearch(msgSetRequest, QBRecordType.Deposit)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail is read as an IDepositRetList. Its elements are IDepositRet records, each
                ' of which carries its own DataExtRetList for ReadLinkedFiles.
                Dim retList As IDepositRetList = response.Detail
                Dim ret As IDepositRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Deposit, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.Estimate Then
                ' Estimates are queried on their own here. In the all-types search they are
                ' appended ninth.
                AppendTxnSearch(msgSetRequest, QBRecordType.Estimate)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' IEstimateRetList and IEstimateRet are the interfaces for this type.
                ' QBRecordType.Estimate is the matching tag passed to MakeQBRecordItem.
                Dim retList As IEstimateRetList = response.Detail
                Dim ret As IEstimateRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Estimate, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.InventoryAdjustment Then
                ' Inventory adjustments follow the same order of steps as every other single-type
                ' branch.
                AppendTxnSearch(msgSetRequest, QBRecordType.InventoryAdjustment)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The cast is to IInventoryAdjustmentRetList. A mismatched list type throws here,
                ' after the list has already been cleared.
                Dim retList As IInventoryAdjustmentRetList = response.Detail
                Dim ret As IInventoryAdjustmentRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.InventoryAdjustment, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.ItemReceipt Then
                ' Item receipts are queried alone. In the combined search they follow invoices.
                AppendTxnSearch(msgSetRequest, QBRecordType.ItemReceipt)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail is read as an IItemReceiptRetList, and its records as IItemReceiptRet
                ' below.
                Dim retList As IItemReceiptRetList = response.Detail
                Dim ret As IItemReceiptRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.ItemReceipt, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.JournalEntry Then
                ' Journal entries are queried on their own here, with QBRecordType.JournalEntry
                ' passed to AppendTxnSearch.
                AppendTxnSearch(msgSetRequest, QBRecordType.JournalEntry)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The interfaces are IJournalEntryRetList and IJournalEntryRet. The tag passed to
                ' MakeQBRecordItem below is JournalEntry to match.
                Dim retList As IJournalEntryRetList = response.Detail
                Dim ret As IJournalEntryRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.JournalEntry, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.ReceivePayment Then
                ' Received payments follow the same order of steps: query, close, clear, restore
                ' cursor, check status, list, warn.
                AppendTxnSearch(msgSetRequest, QBRecordType.ReceivePayment)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail must be an IReceivePaymentRetList. Any other list type makes this
                ' assignment throw.
                Dim retList As IReceivePaymentRetList = response.Detail
                Dim ret As IReceivePaymentRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.ReceivePayment, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.SalesReceipt Then
                ' Sales receipts are queried alone. In the all-types search they are appended
                ' seventeenth, after sales orders.
                AppendTxnSearch(msgSetRequest, QBRecordType.SalesReceipt)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail is read as an ISalesReceiptRetList, and each element is taken as an
                ' ISalesReceiptRet in the loop.
                Dim retList As ISalesReceiptRetList = response.Detail
                Dim ret As ISalesReceiptRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.SalesReceipt, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.SalesTaxPaymentCheck Then
                ' Sales tax payment checks have their own type value and branch, separate from
                ' Check and from bill payment by check.
                AppendTxnSearch(msgSetRequest, QBRecordType.SalesTaxPaymentCheck)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' The cast is to ISalesTaxPaymentCheckRetList. MakeQBRecordItem below receives
                ' SalesTaxPaymentCheck to match it.
                Dim retList As ISalesTaxPaymentCheckRetList = response.Detail
                Dim ret As ISalesTaxPaymentCheckRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.SalesTaxPaymentCheck, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.VendorCredit Then
                ' Vendor credits are the last single-type branch. The only branch after it is the
                ' all-types search.
                AppendTxnSearch(msgSetRequest, QBRecordType.VendorCredit)
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                Dim response As IResponse = responseSet.ResponseList.GetAt(0)
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                lbx_Result.Items.Clear()
                Cursor = Cursors.Default

                If Not CheckTxnResponseCode(response.StatusCode) Then
                    Exit Sub
                End If

                ' Detail is read as an IVendorCreditRetList, and each record as an
                ' IVendorCreditRet.
                Dim retList As IVendorCreditRetList = response.Detail
                Dim ret As IVendorCreditRet

                For intCounter = 0 To retList.Count - 1
                    ret = retList.GetAt(intCounter)
                    objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.VendorCredit, ret), New ListOfLinkedItems)
                    ReadLinkedFiles(ret.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                    lbx_Result.Items.Add(objDisplayItem)
                Next intCounter

                ' As in each single-type branch, a count exactly equal to INT_MAX_SEARCH_RESULT
                ' shows the notice after every record has been listed.
                If retList.Count = INT_MAX_SEARCH_RESULT Then
                    ShowLargeNoticeWindow( _
                            "Too many records found under current criteria: the list shown is not a complete search result." & _
                            vbNewLine & vbNewLine & _
                            "Please, narrow down the criteria to show a complete list.")
                End If
            ElseIf enmQBRecordType = QBRecordType.AllTransaction Then
                ' Responses come back in the order the requests were appended, so this order
                ' decides how the types are grouped in the result list. A new type needs an append
                ' here, a txntype branch in the loop below and its own single-type branch above.
                AppendTxnSearch(msgSetRequest, QBRecordType.Bill)
                ' The appends are in alphabetical order by type name, starting with Bill. In a
                ' search matching one bill and one invoice, the bill is listed first.
                AppendTxnSearch(msgSetRequest, QBRecordType.BillPaymentCheck)
                AppendTxnSearch(msgSetRequest, QBRecordType.BillPaymentCreditCard)
                AppendTxnSearch(msgSetRequest, QBRecordType.Check)
                AppendTxnSearch(msgSetRequest, QBRecordType.CreditCardCharge)
                AppendTxnSearch(msgSetRequest, QBRecordType.CreditCardCredit)
                AppendTxnSearch(msgSetRequest, QBRecordType.CreditMemo)
                AppendTxnSearch(msgSetRequest, QBRecordType.Deposit)
                AppendTxnSearch(msgSetRequest, QBRecordType.Estimate)
                AppendTxnSearch(msgSetRequest, QBRecordType.InventoryAdjustment)
                ' Invoice is appended eleventh, so invoices appear after inventory adjustments and
                ' before item receipts in the combined list.
                AppendTxnSearch(msgSetRequest, QBRecordType.Invoice)
                AppendTxnSearch(msgSetRequest, QBRecordType.ItemReceipt)
                AppendTxnSearch(msgSetRequest, QBRecordType.JournalEntry)
                AppendTxnSearch(msgSetRequest, QBRecordType.PurchaseOrder)
                AppendTxnSearch(msgSetRequest, QBRecordType.ReceivePayment)
                AppendTxnSearch(msgSetRequest, QBRecordType.SalesOrder)
                AppendTxnSearch(msgSetRequest, QBRecordType.SalesReceipt)
                AppendTxnSearch(msgSetRequest, QBRecordType.SalesTaxPaymentCheck)
                ' VendorCredit is the nineteenth and last append, so vendor credits are listed
                ' last. The loop below expects one response for each of these calls.
                AppendTxnSearch(msgSetRequest, QBRecordType.VendorCredit)

                ' All queries go in one DoRequests call. The session closes right after it, before
                ' any response is read.
                Dim responseSet As IMsgSetResponse = QBSessionManager.DoRequests(msgSetRequest)
                ' EndSession and CloseConnection run before the loop, so all the per-record work
                ' of MakeQBRecordItem and ReadLinkedFiles happens after QuickBooks has been
                ' released.
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
                bolConnectionOpen = False

                ' The list is cleared once, before any response is read, so records from every
                ' type collect in one list.
                lbx_Result.Items.Clear()
                ' This flag is set when any one type reaches the limit, so the warning is shown
                ' once for the whole search.
                Dim bolAnyTooManyResult As Boolean = False
                ' inti is shared by all nineteen record loops below. Each For resets it to 0, so
                ' the value left by the previous type does not carry over.
                Dim inti As Integer = 0
                ' There is one pass per response, in append order. When each append adds one
                ' request, the indexes run 0 to 18.
                For intCounter = 0 To responseSet.ResponseList.Count - 1
                    ' Under that same one-request-per-append condition, the response at index 10
                    ' belongs to the Invoice query, the eleventh append.
                    Dim response As IResponse = responseSet.ResponseList.GetAt(intCounter)
                    ' Status 0 is the only status whose records are read. Every other status
                    ' either skips the type or stops the search, so Detail is used only inside
                    ' this branch.
                    If response.StatusCode = 0 Then
                        ' Any successful response turns the result list and its action buttons
                        ' back on. The buttons are turned off again below if nothing was listed or
                        ' if a status aborts the search.
                        lbx_Result.Enabled = True
                        btn_Select.Enabled = True
                        btn_ShowReport.Enabled = True
                        btn_PrintALL.Enabled = True
                        ' ResetText clears the list box's Text value. It does not remove the items
                        ' already added from earlier types.
                        lbx_Result.ResetText()
                        ' Here the limit test is >= rather than =. The flag collects across all
                        ' types, and the warning is shown once after the loop. Count and GetAt on
                        ' Detail are resolved at run time against the list type actually returned.
                        If response.Detail.Count >= INT_MAX_SEARCH_RESULT Then
                            ' The flag is set and never cleared inside the loop. One type at or
                            ' above the limit is enough for the single warning, even if every
                            ' other type returned few records.
                            bolAnyTooManyResult = True
                        End If
                        ' Drops the last 7 characters of the response list's type name and maps
                        ' what remains to a QBRecordType. A name shorter than 7 characters makes
                        ' Substring throw, which lands in the generic error handler. A result that
                        ' matches none of the branches below adds nothing to the list for that
                        ' response.
                        Dim txntype As QBRecordType = QBRecordTypeConverter(response.Detail.Type.GetAsString.Substring(0, response.Detail.Type.GetAsString.Length - 7))

                        ' Each branch casts the records to its own Ret interface and passes the
                        ' matching QBRecordType to MakeQBRecordItem, so the two must agree within
                        ' a branch.
                        If txntype = QBRecordType.Invoice Then
                            ' The variable is typed IInvoiceRet, so each record taken from Detail
                            ' must be usable as one.
                            Dim retInv As IInvoiceRet
                            ' The upper bound Count - 1 is evaluated once when the For starts. A
                            ' response with no records skips the body.
                            For inti = 0 To response.Detail.Count - 1
                                ' Detail.GetAt is resolved at run time here. A record of a
                                ' different type fails at this assignment rather than at compile
                                ' time.
                                retInv = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Invoice, retInv), New ListOfLinkedItems)
                                ReadLinkedFiles(retInv.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next

                        ElseIf txntype = QBRecordType.SalesOrder Then
                            Dim retSO As ISalesOrderRet
                            ' With four sales orders in this response, inti runs 0 to 3, and the
                            ' four entries follow whatever earlier types have already added.
                            For inti = 0 To response.Detail.Count - 1
                                retSO = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.SalesOrder, retSO), New ListOfLinkedItems)
                                ReadLinkedFiles(retSO.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next

                        ElseIf txntype = QBRecordType.Check Then
                            Dim retCheck As ICheckRet
                            ' Checks come from the fourth append, so they are added after the bill
                            ' and bill payment records already in the list.
                            For inti = 0 To response.Detail.Count - 1
                                retCheck = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Check, retCheck), New ListOfLinkedItems)
                                ReadLinkedFiles(retCheck.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next

                        ElseIf txntype = QBRecordType.PurchaseOrder Then
                            Dim retPurO As IPurchaseOrderRet
                            ' The purchase order records are read the same way as the other types,
                            ' through their own Ret interface.
                            For inti = 0 To response.Detail.Count - 1
                                retPurO = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.PurchaseOrder, retPurO), New ListOfLinkedItems)
                                ReadLinkedFiles(retPurO.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.Bill Then
                            Dim retBill As IBillRet
                            ' Bills come from the first append, so when they match they open the
                            ' combined list.
                            For inti = 0 To response.Detail.Count - 1
                                retBill = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Bill, retBill), New ListOfLinkedItems)
                                ReadLinkedFiles(retBill.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.BillPaymentCheck Then
                            Dim retBillPayC As IBillPaymentCheckRet
                            ' The bill payment by check records get their own QBRecordType,
                            ' distinct from Check.
                            For inti = 0 To response.Detail.Count - 1
                                retBillPayC = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.BillPaymentCheck, retBillPayC), New ListOfLinkedItems)
                                ReadLinkedFiles(retBillPayC.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.BillPaymentCreditCard Then
                            Dim retBillPayCC As IBillPaymentCreditCardRet
                            ' The bill payment by credit card records come from the third append
                            ' and follow the bill payment by check records.
                            For inti = 0 To response.Detail.Count - 1
                                retBillPayCC = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.BillPaymentCreditCard, retBillPayCC), New ListOfLinkedItems)
                                ReadLinkedFiles(retBillPayCC.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.CreditCardCharge Then
                            Dim retCCCharge As ICreditCardChargeRet
                            ' The credit card charge records use ICreditCardChargeRet. The tag
                            ' passed to MakeQBRecordItem below is CreditCardCharge.
                            For inti = 0 To response.Detail.Count - 1
                                retCCCharge = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.CreditCardCharge, retCCCharge), New ListOfLinkedItems)
                                ReadLinkedFiles(retCCCharge.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.CreditCardCredit Then
                            Dim retCCCredit As ICreditCardCreditRet
                            ' The credit card credit records use ICreditCardCreditRet, a separate
                            ' interface from the one used for charges.
                            For inti = 0 To response.Detail.Count - 1
                                retCCCredit = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.CreditCardCredit, retCCCredit), New ListOfLinkedItems)
                                ReadLinkedFiles(retCCCredit.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.CreditMemo Then
                            Dim retCreditMemo As ICreditMemoRet
                            ' The credit memo records are cast to ICreditMemoRet one at a time as
                            ' inti advances.
                            For inti = 0 To response.Detail.Count - 1
                                retCreditMemo = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.CreditMemo, retCreditMemo), New ListOfLinkedItems)
                                ReadLinkedFiles(retCreditMemo.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.Deposit Then
                            Dim retDeposit As IDepositRet
                            ' The deposit records come from the eighth append. Each one is listed
                            ' with the linked files read from its own DataExtRetList.
                            For inti = 0 To response.Detail.Count - 1
                                retDeposit = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Deposit, retDeposit), New ListOfLinkedItems)
                                ReadLinkedFiles(retDeposit.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.Estimate Then
                            Dim retEstemate As IEstimateRet
                            ' The estimate records are cast to IEstimateRet, and the tag passed to
                            ' MakeQBRecordItem is Estimate.
                            For inti = 0 To response.Detail.Count - 1
                                retEstemate = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.Estimate, retEstemate), New ListOfLinkedItems)
                                ReadLinkedFiles(retEstemate.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.InventoryAdjustment Then
                            Dim retInvAdj As IInventoryAdjustmentRet
                            ' The inventory adjustment records come from the tenth append, just
                            ' before invoices.
                            For inti = 0 To response.Detail.Count - 1
                                retInvAdj = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.InventoryAdjustment, retInvAdj), New ListOfLinkedItems)
                                ReadLinkedFiles(retInvAdj.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.ItemReceipt Then
                            Dim retItemR As IItemReceiptRet
                            ' The item receipt records are cast to IItemReceiptRet and are added
                            ' after any invoices.
                            For inti = 0 To response.Detail.Count - 1
                                retItemR = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.ItemReceipt, retItemR), New ListOfLinkedItems)
                                ReadLinkedFiles(retItemR.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.JournalEntry Then
                            Dim retJourE As IJournalEntryRet
                            ' The journal entry records use IJournalEntryRet, and the tag passed
                            ' to MakeQBRecordItem is JournalEntry.
                            For inti = 0 To response.Detail.Count - 1
                                retJourE = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.JournalEntry, retJourE), New ListOfLinkedItems)
                                ReadLinkedFiles(retJourE.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.ReceivePayment Then
                            Dim retRecP As IReceivePaymentRet
                            ' The received payment records come from the fifteenth append, between
                            ' purchase orders and sales orders.
                            For inti = 0 To response.Detail.Count - 1
                                retRecP = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.ReceivePayment, retRecP), New ListOfLinkedItems)
                                ReadLinkedFiles(retRecP.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.SalesReceipt Then
                            Dim retSaleR As ISalesReceiptRet
                            ' The sales receipt records are cast to ISalesReceiptRet, with
                            ' SalesReceipt as the matching tag.
                            For inti = 0 To response.Detail.Count - 1
                                retSaleR = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.SalesReceipt, retSaleR), New ListOfLinkedItems)
                                ReadLinkedFiles(retSaleR.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.SalesTaxPaymentCheck Then
                            Dim retSTaxPC As ISalesTaxPaymentCheckRet
                            ' The sales tax payment check records come from the eighteenth append,
                            ' just before vendor credits.
                            For inti = 0 To response.Detail.Count - 1
                                retSTaxPC = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.SalesTaxPaymentCheck, retSTaxPC), New ListOfLinkedItems)
                                ReadLinkedFiles(retSTaxPC.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        ElseIf txntype = QBRecordType.VendorCredit Then
                            Dim retVendorC As IVendorCreditRet
                            ' The vendor credit records are the last type added. Once this loop
                            ' ends, the combined list is complete unless a later status stops the
                            ' search.
                            For inti = 0 To response.Detail.Count - 1
                                retVendorC = response.Detail.GetAt(inti)
                                objDisplayItem = New QBRecordAndItsList(MakeQBRecordItem(QBRecordType.VendorCredit, retVendorC), New ListOfLinkedItems)
                                ReadLinkedFiles(retVendorC.DataExtRetList, objDisplayItem.GetListOfLinkedFiles)
                                lbx_Result.Items.Add(objDisplayItem)
                            Next
                        End If

                    ElseIf response.StatusCode = 1 Or response.StatusCode = 500 Then
                        ' Status 1 and 500 skip this transaction type without failing the search,
                        ' so one type's status does not hide matches found for the others.
                        Continue For
                    ElseIf response.StatusCode = 3260 Then
                        ' Status 3260 is skipped the same way, leaving the other types' results in
                        ' place.
                        Continue For
                    Else
                        ' Any other nonzero status stops the whole search. Records already added
                        ' from earlier responses stay in the list, but Select, Report and Print
                        ' are disabled, and the first-item selection at the end is not reached.
                        Cursor = Cursors.Default
                        ' The status code is shown in parentheses after the message text, so a
                        ' status of 42 reads as (42).
                        ShowSmallNoticeWindow("Unexpected return from QuickBooks. (" & response.StatusCode.ToString & ")")
                        ' Only the three action buttons are disabled here. lbx_Result keeps
                        ' whatever Enabled state earlier successful responses gave it.
                        btn_Select.Enabled = False
                        btn_ShowReport.Enabled = False
                        btn_PrintALL.Enabled = False
                        ' This exit happens inside the Try after the session has already closed,
                        ' so no cleanup is pending.
                        Exit Sub
                    End If
                Next
                ' This is reached with an empty list only when no response added a record, whether
                ' every type returned nothing or was skipped by its status.
                If lbx_Result.Items.Count = 0 Then
                    ' The cursor is restored before the notice so the dialog does not appear under
                    ' the wait cursor.
                    Cursor = Cursors.Default
                    ShowSmallNoticeWindow("No match found in QuickBooks.")
                    ' The action buttons are disabled because there is no record for Select,
                    ' Report or Print to act on.
                    btn_Select.Enabled = False
                    btn_ShowReport.Enabled = False
                    btn_PrintALL.Enabled = False
                    ' Leaving here skips the final selection step, which could not select anything
                    ' in an empty list.
                    Exit Sub
                Else
                    ' This warning is shown only after every type has been listed. Unlike in the
                    ' single-type branches, the listed records stay in place.
                    If bolAnyTooManyResult Then
                        ' The cursor is restored before the warning dialog. The records already
                        ' listed stay behind it.
                        Cursor = Cursors.Default
                        ShowLargeNoticeWindow( _
                        "Too many records found under current criteria." & _
                        vbNewLine & vbNewLine & _
                        "Please narrow down the criteria to show less number of records.")
                    End If
                End If
            End If

            ' The single-type branches have already restored the cursor. This line covers an
            ' all-types search that finishes with no limit warning.
            Cursor = Cursors.Default
            ' SetSelected(0) would throw on an empty list, hence the count check before
            ' preselecting the first result.
            If lbx_Result.Items.Count <> 0 Then lbx_Result.SetSelected(0, True)
#End Region

        Catch ex As System.Exception
            ' If the exception came after DoRequests, the session is already closed and the flag
            ' is False, so it is not ended twice.
            If bolConnectionOpen Then
                ' EndSession comes before CloseConnection, the same order as on the normal path.
                QBSessionManager.EndSession()
                QBSessionManager.CloseConnection()
            End If
            ' The cursor is restored before either notice so the dialog does not appear under the
            ' wait cursor.
            Cursor = Cursors.Default
            ' QuickBooks not running is recognised only by this message prefix. A differently
            ' worded message falls through to the generic error below.
            If ex.Message.StartsWith("If QuickBooks is not running,") Then
                ' This notice shows a fixed message with the code FTLS-201 in place of the
                ' exception text.
                ShowSmallNoticeWindow("QuickBooks Company File is not openned. [FTLS-201]")
            Else
                ' Any other exception shows the code FTLS-202 with the exception's own message on
                ' the next line. That includes cast failures from a mismatched Detail and errors
                ' raised by helpers.
                ShowLargeNoticeWindow("Unexpected error has occurred. [FTLS-202]" & _
                vbNewLine & ex.Message)
            End If
        End Try

    End Sub
#End Region

End Class
