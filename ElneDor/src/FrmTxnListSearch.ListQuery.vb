' Turns the form's list-search controls into one list query request per call, reads file and
' folder links back from returned data extensions, and runs the result list, date pickers, notice
' dialogs and a text summary of the criteria. AppendListSearch only adds a request to a message
' set supplied by the caller; sending it and reading the response happen elsewhere.
' ReadLinkedFiles depends on SearchDataExt to match each stored link slot by name before parsing
' it into a ListOfLinkedItems. Selecting a result enables the action buttons and hands the item to
' the owning form, which must be an FrmSLBase. GetSearchCriteria reads the same controls that
' drive the query.
Option Strict Off
Option Explicit On

Imports QBFC5Lib


Partial Friend Class FrmTxnListSearch
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends exactly one query for Vendor, Customer, Item, Account, Employee or OtherName; any
    ''' other record type appends nothing. A filter group is set only when its checkbox is checked
    ''' and the combo text matches one of the literal strings exactly; an unmatched option leaves
    ''' that filter unset. Vendor and Customer take name, balance and modified-date filters. Item
    ''' and Employee take name and date. Account and OtherName take name only.
    ''' </summary>
    Private Sub AppendListSearch(ByVal qbRequestSet As IMsgSetRequest, ByVal enmQBRType As QBWorkHelper.QBRecordType)
        If enmQBRType = QBWorkHelper.QBRecordType.Vendor Then
            ' The Append call creates the request inside qbRequestSet, so every setting below goes
            ' into the outgoing message set rather than into a separate object.
            Dim vRequest As IVendorQuery = qbRequestSet.AppendVendorQueryRq

            ' Listing an owner ID makes QBFC return the records' data extensions held under that
            ' owner; the same fixed ID is added in every branch.
            vRequest.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")

            'Specify the maximum number of returned records
            vRequest.ORVendorListQuery.VendorListFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)

            'Specify the list filter
            'Implementing name search
            If cbx_ListEntityName.Checked Then
                ' With Option Strict Off, SelectedItem is compared to the string by value. If a
                ' combo item's text differs from this literal in any way, that option sets no name
                ' filter. An empty text box still sends an empty name.
                If cbx_ListEntityOption.SelectedItem = "Contains..." Then
                    vRequest.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                    vRequest.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Ends with..." Then
                    vRequest.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                    vRequest.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Start with..." Then
                    vRequest.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    vRequest.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                End If
            End If

            'Implementing balance search
            If cbx_ListBalance.Checked Then
                If cbx_ListBalanceOption.SelectedItem = "<" Then
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oLessThan)
                    ' Val reads only the leading number, so "12.346" becomes 12.35 after rounding,
                    ' "1,250" stops at the comma and gives 1, and text with no number gives 0.
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = "<=" Then
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oLessThanEqual)
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = "=" Then
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oEqual)
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = ">=" Then
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oGreaterThanEqual)
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = ">" Then
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oGreaterThan)
                    vRequest.ORVendorListQuery.VendorListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                End If
            End If

            'Implementing modified date search
            If cbx_ListModDate.Checked Then
                ' In single-date mode the From picker supplies both bounds, so the query covers
                ' only that one day and the To picker is ignored.
                If rbt_ListSingleDate.Checked Then
                    vRequest.ORVendorListQuery.VendorListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORVendorListQuery.VendorListFilter.ToModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                ElseIf rbt_ListRange.Checked Then
                    ' In range mode both pickers are used; their ValueChanged handlers keep From
                    ' no later than To, so the bounds arrive in order.
                    vRequest.ORVendorListQuery.VendorListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORVendorListQuery.VendorListFilter.ToModifiedDate.SetValue(dte_ListDateTo.Value, True)
                End If
            End If
        ElseIf enmQBRType = QBWorkHelper.QBRecordType.Customer Then
            ' Mirrors the Vendor branch, but the filters sit under
            ' ORCustomerListQuery.CustomerListFilter.
            Dim vRequest As ICustomerQuery = qbRequestSet.AppendCustomerQueryRq

            vRequest.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")

            'Specify the maximum number of returned records
            vRequest.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)

            'Specify the list filter
            'Implementing name search
            If cbx_ListEntityName.Checked Then
                If cbx_ListEntityOption.SelectedItem = "Contains..." Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                    vRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Ends with..." Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                    vRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Start with..." Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    vRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                End If
            End If

            'Implementing balance search
            If cbx_ListBalance.Checked Then
                If cbx_ListBalanceOption.SelectedItem = "<" Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oLessThan)
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = "<=" Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oLessThanEqual)
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = "=" Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oEqual)
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = ">=" Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oGreaterThanEqual)
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                ElseIf cbx_ListBalanceOption.SelectedItem = ">" Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Operator.SetValue(ENOperator.oGreaterThan)
                    vRequest.ORCustomerListQuery.CustomerListFilter.TotalBalanceFilter.Amount.SetValue(Math.Round(Val(tbx_ListBalance.Text), 2))
                End If
            End If

            'Implementing modified date search
            If cbx_ListModDate.Checked Then
                If rbt_ListSingleDate.Checked Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORCustomerListQuery.CustomerListFilter.ToModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                ElseIf rbt_ListRange.Checked Then
                    vRequest.ORCustomerListQuery.CustomerListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORCustomerListQuery.CustomerListFilter.ToModifiedDate.SetValue(dte_ListDateTo.Value, True)
                End If
            End If
        ElseIf enmQBRType = QBWorkHelper.QBRecordType.Item Then
            ' Items use the generic ORListQuery.ListFilter path and have no balance filter, so a
            ' checked balance box has no effect for this record type.
            Dim vRequest As IItemQuery = qbRequestSet.AppendItemQueryRq

            vRequest.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")

            'Specify the maximum number of returned records
            vRequest.ORListQuery.ListFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)

            'Specify the list filter
            'Implementing name search
            If cbx_ListEntityName.Checked Then
                If cbx_ListEntityOption.SelectedItem = "Contains..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Ends with..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Start with..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                End If
            End If

            'Implementing modified date search
            If cbx_ListModDate.Checked Then
                If rbt_ListSingleDate.Checked Then
                    vRequest.ORListQuery.ListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORListQuery.ListFilter.ToModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                ElseIf rbt_ListRange.Checked Then
                    vRequest.ORListQuery.ListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORListQuery.ListFilter.ToModifiedDate.SetValue(dte_ListDateTo.Value, True)
                End If
            End If
        ElseIf enmQBRType = QBWorkHelper.QBRecordType.Account Then
            ' Only the name filter is built for accounts; the balance and modified-date boxes are
            ' ignored even when checked.
            Dim vRequest As IAccountQuery = qbRequestSet.AppendAccountQueryRq

            vRequest.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")

            'Specify the maximum number of returned records
            vRequest.ORAccountListQuery.AccountListFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)

            'Specify the list filter
            'Implementing name search
            If cbx_ListEntityName.Checked Then
                If cbx_ListEntityOption.SelectedItem = "Contains..." Then
                    vRequest.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                    vRequest.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Ends with..." Then
                    vRequest.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                    vRequest.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Start with..." Then
                    vRequest.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    vRequest.ORAccountListQuery.AccountListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                End If
            End If

        ElseIf enmQBRType = QBWorkHelper.QBRecordType.Employee Then
            ' Employees get name and modified-date filters through ORListQuery.ListFilter, with no
            ' balance filter.
            Dim vRequest As IEmployeeQuery = qbRequestSet.AppendEmployeeQueryRq

            vRequest.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")

            'Specify the maximum number of returned records
            vRequest.ORListQuery.ListFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)

            'Specify the list filter
            'Implementing name search
            If cbx_ListEntityName.Checked Then
                If cbx_ListEntityOption.SelectedItem = "Contains..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Ends with..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Start with..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                End If
            End If

            'Implementing modified date search
            If cbx_ListModDate.Checked Then
                If rbt_ListSingleDate.Checked Then
                    vRequest.ORListQuery.ListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORListQuery.ListFilter.ToModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                ElseIf rbt_ListRange.Checked Then
                    vRequest.ORListQuery.ListFilter.FromModifiedDate.SetValue(dte_ListDateFrom.Value, True)
                    vRequest.ORListQuery.ListFilter.ToModifiedDate.SetValue(dte_ListDateTo.Value, True)
                End If
            End If
        ElseIf enmQBRType = QBWorkHelper.QBRecordType.OtherName Then
            ' OtherName gets only the name filter; the date and balance boxes do not affect this
            ' query.
            Dim vRequest As IOtherNameQuery = qbRequestSet.AppendOtherNameQueryRq

            vRequest.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")

            'Specify the maximum number of returned records
            vRequest.ORListQuery.ListFilter.MaxReturned.SetValue(INT_MAX_SEARCH_RESULT)

            'Specify the list filter
            'Implementing name search
            If cbx_ListEntityName.Checked Then
                If cbx_ListEntityOption.SelectedItem = "Contains..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Ends with..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcEndsWith)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                ElseIf cbx_ListEntityOption.SelectedItem = "Start with..." Then
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
                    vRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(tbx_ListEntityName.Text)
                End If
            End If

        End If
    End Sub

	''' <summary>
	''' Index -1 means nothing is selected, so the click is ignored. DirectCast needs Me.Owner to be
	''' an FrmSLBase: another owner type throws InvalidCastException, and a missing owner fails on
	''' the call.
	''' </summary>
	Protected Overridable Sub btn_Select_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Select.Click
        If lbx_Result.SelectedIndex <> -1 Then
            DirectCast(Me.Owner, FrmSLBase).ShowGeminiWithNewlySearchedQBRecordAndList(lbx_Result.SelectedItem)
        End If

	End Sub
	
	''' <summary>
	''' Double-clicking takes the same path as the Select button, so the owner-type requirement
	''' applies here too; a double-click with no selection does nothing.
	''' </summary>
	Protected Overridable Sub lbx_Result_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbx_Result.DoubleClick
        If lbx_Result.SelectedIndex <> -1 Then
            DirectCast(Me.Owner, FrmSLBase).ShowGeminiWithNewlySearchedQBRecordAndList(lbx_Result.SelectedItem)
        End If

	End Sub
	
    ''' <summary>
    ''' Reads up to ten link slots in order. For slot i it scans all data extensions for the name
    ''' STR_DATAEXT_NAME_LINE(i) and uses the first match. A stored value must have exactly three
    ''' pipe-separated tokens: a marker, a link count and a path. For example, "E|2|Reports\" sets
    ''' the max link number to 2, adds a folder link and stops. A path that itself contains "|"
    ''' yields more than three tokens and triggers the error notice.
    ''' </summary>
    Private Sub ReadLinkedFiles(ByVal qbDataExtRetList As IDataExtRetList, ByVal lstNewList As ListOfLinkedItems)
        ' With a null or empty list, no links are added and SetMaxLinkNumber is never called.
        If qbDataExtRetList Is Nothing Then Exit Sub
        If qbDataExtRetList.Count = 0 Then Exit Sub

        ' i indexes both the slot name and the old-format check, which applies only to slot 0. A
        ' slot with no matching extension is skipped and the next slot is still tried.
        For i As Integer = 0 To 9 'max number of links
            For j As Integer = 0 To qbDataExtRetList.Count - 1
                Dim qbDataExtRet As IDataExtRet = qbDataExtRetList.GetAt(j)
                Dim strReadData As String = ""

                ' strReadData is filled only on a match, which is why it is reset to an empty
                ' string for every extension.
                If SearchDataExt(qbDataExtRet, STR_DATAEXT_NAME_LINE(i), strReadData) Then

                    Dim strDataTokens() As String = strReadData.Split("|"c)
                    If strDataTokens.Length = 3 Then

                        ' "And" evaluates both sides, which is harmless here. Marker "N" in slot 0
                        ' marks the older storage layout: only the link count is taken, and no
                        ' file or folder link is added.
                        If i = 0 And strDataTokens(0).Equals("N") Then
                            'old multi files method
                            lstNewList.SetMaxLinkNumber(Val(strDataTokens(1)))
                            Exit Sub
                        Else
                            ' Every parsed slot calls SetMaxLinkNumber again, so the value from
                            ' the last slot read is the one that remains.
                            lstNewList.SetMaxLinkNumber(Val(strDataTokens(1)))

                            Dim strFile As String = strDataTokens(2)

                            ' A trailing backslash decides between folder and file, so "Docs\"
                            ' becomes a folder link and "Docs\a.txt" becomes a file link.
                            If strFile.EndsWith("\") Then
                                lstNewList.AddFolderLink(strFile)
                            Else
                                lstNewList.AddFileLink(strFile)
                            End If

                            ' "E" marks the last link and stops all reading. Any other marker
                            ' continues with the next slot.
                            If strDataTokens(0).Equals("E") Then Exit Sub

                        End If
                    Else
                        ' The notice is modal, so reading pauses until it is closed; the slot is
                        ' then skipped without adding a link.
                        ShowSmallNoticeWindow("Error: Links are not saved properly.")
                    End If

                    ' Leaving the inner loop after the first matching extension means a later
                    ' extension with the same slot name is never read.
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Compares one extension's name with strDataExtName. On a match it writes the extension's
    ''' value into strReturnPath and returns True; otherwise it returns False and leaves
    ''' strReturnPath unchanged. Each pass checks the same extension, so when INT_MAX_NUM is above
    ''' zero the result depends only on the name match. If INT_MAX_NUM is zero or less, the loop
    ''' never runs and the result is False.
    ''' </summary>
    Private Function SearchDataExt(ByVal qbDataExtRet As IDataExtRet, ByVal strDataExtName As String, ByRef strReturnPath As String) As Boolean

        Dim i As Integer = 0
        Dim bSearch As Boolean = True

        While (bSearch And i < INT_MAX_NUM) 'search for DataExtName tag, increment through the string
            i += 1
            ' String.Equals compares case-sensitively, so a stored name differing only in letter
            ' case does not match.
            If qbDataExtRet.DataExtName.GetValue.Equals(strDataExtName) Then
                strReturnPath = qbDataExtRet.DataExtValue.GetValue
                bSearch = False
            End If
        End While

        Return Not bSearch
    End Function

    ''' <summary>
    ''' The three action buttons are enabled or disabled together. The detail box is updated only
    ''' when something is selected, so clearing the selection leaves the previous detail text
    ''' showing.
    ''' </summary>
    Private Sub lbx_Result_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbx_Result.SelectedValueChanged

        ' With Option Strict Off, the index text "-1" is converted for the numeric comparison, so
        ' this branch runs exactly when nothing is selected.
        If lbx_Result.SelectedIndex.ToString = -1 Then
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False
        Else

            btn_Select.Enabled = True
            btn_ShowReport.Enabled = True
            btn_PrintALL.Enabled = True

            ' The cast requires every list item to be a QBRecordAndItsList; any other item type
            ' throws InvalidCastException here.
            tbx_SelectedItemDetail.Text = CType(lbx_Result.SelectedItem, QBRecordAndItsList).GetDetailInfo

        End If

    End Sub

	''' <summary>
	''' Builds a modal notice owned by this form, kept on top and centred, with no control box and
	''' no taskbar entry. ShowDialog blocks the caller until the notice closes, which is why
	''' ReadLinkedFiles pauses on a malformed slot.
	''' </summary>
	Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)
		Dim frmSN As New FrmSmallNotice
		Me.AddOwnedForm(frmSN)
		frmSN.Text = "SourceLink"
		frmSN.TopMost = True
		frmSN.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		frmSN.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		frmSN.ControlBox = False
		frmSN.ShowInTaskbar = False
		frmSN.Label.Text = strMessage
		frmSN.ShowDialog(Me)
	End Sub
	
	''' <summary>
	''' Uses the same setup as ShowSmallNoticeWindow, but shows the message in an FrmLargeNotice.
	''' </summary>
	Private Sub ShowLargeNoticeWindow(ByVal strMessage As String)
		Dim frmLN As New FrmLargeNotice
		Me.AddOwnedForm(frmLN)
        frmLN.Text = "SourceLink"
		frmLN.TopMost = True
		frmLN.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		frmLN.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		frmLN.ControlBox = False
		frmLN.ShowInTaskbar = False
		frmLN.Label.Text = strMessage
		frmLN.ShowDialog(Me)
	End Sub

	''' <summary>
	''' In range mode, moving To before From pulls From back to the same value; for example, From on
	''' day 10 and To set to day 5 makes both day 5. Setting From fires its own handler, which then
	''' finds To not earlier than From and changes nothing, so the two handlers cannot loop.
	''' </summary>
	Private Sub dte_ListDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dte_ListDateTo.ValueChanged
        If rbt_ListRange.Checked Then
            If dte_ListDateTo.Value.CompareTo(dte_ListDateFrom.Value) < 0 Then
                dte_ListDateFrom.Value = dte_ListDateTo.Value
            End If
        End If
	End Sub

	''' <summary>
	''' This mirrors the To handler: pushing From past To moves To forward. In single-date mode no
	''' adjustment is made, because the query ignores To there.
	''' </summary>
	Private Sub dte_ListDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dte_ListDateFrom.ValueChanged
        If rbt_ListRange.Checked Then
            If dte_ListDateTo.Value.CompareTo(dte_ListDateFrom.Value) < 0 Then
                dte_ListDateTo.Value = dte_ListDateFrom.Value
            End If
        End If
	End Sub

    ''' <summary>
    ''' Applies the same ordering rule to the transaction-date pickers, and only when their range
    ''' option is chosen.
    ''' </summary>
    Private Sub dte_TxnDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dte_TxnDateTo.ValueChanged
        If rbt_TxnRange.Checked Then
            If dte_TxnDateTo.Value.CompareTo(dte_TxnDateFrom.Value) < 0 Then
                dte_TxnDateFrom.Value = dte_TxnDateTo.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves the transaction To date forward when From passes it, which keeps the transaction range
    ''' ordered just like the list range.
    ''' </summary>
    Private Sub dte_TxnDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dte_TxnDateFrom.ValueChanged
        If rbt_TxnRange.Checked Then
            If dte_TxnDateTo.Value.CompareTo(dte_TxnDateFrom.Value) < 0 Then
                dte_TxnDateTo.Value = dte_TxnDateFrom.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmReport modally as an owned, topmost window. After it closes, ownership is removed
    ''' before Dispose so this form holds no reference to a disposed form.
    ''' </summary>
    Private Sub btn_PrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ShowReport.Click
        Dim frmReport As New FrmReport
        Me.AddOwnedForm(frmReport)

        'Added for version 4.0
        frmReport.TopMost = True
        frmReport.ShowInTaskbar = False

        frmReport.ShowDialog(Me)
        Me.RemoveOwnedForm(frmReport)
        frmReport.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a multi-line text summary of the current criteria. Each section ends with a line
    ''' holding a single space. List modes report name, balance and modified date; transaction modes
    ''' report name, reference number and transaction date, plus item only in TxnSearchWithItem. Any
    ''' other mode yields just the header and record type. Balance is reported whenever its box is
    ''' checked, even for record types whose query ignores it.
    ''' </summary>
    Friend Function GetSearchCriteria() As String

        Dim strCriteria As String = ""

        strCriteria &= "- Search Criteria -" & vbCrLf
        strCriteria &= " " & vbCrLf

        strCriteria &= "QuickBooks Record Type: " & enmQBRecordType.ToString & vbCrLf
        strCriteria &= " " & vbCrLf

        ' The three list modes share one summary. A checked option whose combo has no selection
        ' makes SelectedItem.ToString throw a NullReferenceException.
        If enmQBSearchMode = QBSearchMode.ListSearch Or enmQBSearchMode = QBSearchMode.ListSearchWithBalance Or enmQBSearchMode = QBSearchMode.ListSearchWithoutDate Then

            If cbx_ListEntityName.Checked Then
                strCriteria &= "Name Search: On" & vbCrLf
                strCriteria &= "   Name Search Option: " & cbx_ListEntityOption.SelectedItem.ToString & vbCrLf
                strCriteria &= "   Name Search Text: " & tbx_ListEntityName.Text.ToString & vbCrLf
            Else
                strCriteria &= "Name Search: Off" & vbCrLf
            End If
            strCriteria &= " " & vbCrLf

            'added for version4 for balance search
            If cbx_ListBalance.Checked Then
                strCriteria &= "Balance Search: On" & vbCrLf
                strCriteria &= "   Balance Search Option: " & cbx_ListBalanceOption.SelectedItem.ToString & vbCrLf
                strCriteria &= "   Balance Search Text: " & tbx_ListBalance.Text.ToString & vbCrLf
            Else
                strCriteria &= "Balance Search: Off" & vbCrLf
            End If
            strCriteria &= " " & vbCrLf

            If cbx_ListModDate.Checked Then
                strCriteria &= "Modified Date Search: On" & vbCrLf
                ' If neither date radio button is checked, the "On" line appears with no date line
                ' under it.
                If rbt_ListRange.Checked Then
                    strCriteria &= "   Modified Date: " & dte_ListDateFrom.Value.ToShortDateString & " ~ " & dte_ListDateTo.Value.ToShortDateString & vbCrLf
                ElseIf rbt_ListSingleDate.Checked Then
                    strCriteria &= "   Modified Date: " & dte_ListDateFrom.Value.ToShortDateString & vbCrLf
                End If
            Else
                strCriteria &= "Modified Date Search: Off" & vbCrLf
            End If
            strCriteria &= " " & vbCrLf

        ElseIf enmQBSearchMode = QBSearchMode.TxnSearch Or enmQBSearchMode = QBSearchMode.TxnSearchWithItem Or enmQBSearchMode = QBSearchMode.TxnSearchWithoutRefNumber Then

            ' Transaction name search has no match option, so only the text is reported.
            If cbx_TxnEntityName.Checked Then
                strCriteria &= "Name Search: On" & vbCrLf
                strCriteria &= "   Name Search Text: " & tbx_TxnEntityName.Text.ToString & vbCrLf
            Else
                strCriteria &= "Name Search: Off" & vbCrLf
            End If
            strCriteria &= " " & vbCrLf

            If cbx_TxnRefNum.Checked Then
                strCriteria &= "Reference Number Search: On" & vbCrLf
                strCriteria &= "   Reference Number Search Option: " & cbx_TxnRefOptions.SelectedItem.ToString & vbCrLf
                strCriteria &= "   Reference Number Search Text: " & tbx_TxnRefNum.Text.ToString & vbCrLf
            Else
                strCriteria &= "Reference Number Search: Off" & vbCrLf
            End If
            strCriteria &= " " & vbCrLf

            If cbx_TxnRefDate.Checked Then
                strCriteria &= "Transaction Date Search: On" & vbCrLf
                If rbt_TxnRange.Checked Then
                    strCriteria &= "   Transaction Date: " & dte_TxnDateFrom.Value.ToShortDateString & " ~ " & dte_TxnDateTo.Value.ToShortDateString & vbCrLf
                ElseIf rbt_TxnSingleDate.Checked Then
                    strCriteria &= "   Transaction Date: " & dte_TxnDateFrom.Value.ToShortDateString & vbCrLf
                End If
            Else
                strCriteria &= "Transaction Date Search: Off" & vbCrLf
            End If
            strCriteria &= " " & vbCrLf

            ' The item section is added only for this mode, which is nested inside the transaction
            ' branch.
            If enmQBSearchMode = QBSearchMode.TxnSearchWithItem Then

                If cbx_TxnItemName.Checked Then
                    strCriteria &= "Item Search: On" & vbCrLf
                    strCriteria &= "   Item Search Text: " & tbx_TxnItemSearch.Text.ToString & vbCrLf
                Else
                    strCriteria &= "Item Search: Off" & vbCrLf
                End If
            End If

        End If


        ' The result always begins with the header and record type lines, whatever the mode.
        Return strCriteria
    End Function

End Class
