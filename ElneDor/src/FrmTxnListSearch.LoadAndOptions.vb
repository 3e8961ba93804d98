' Drives a QuickBooks search form. On load it fills the record-type picker, clears both criteria
' panels and keeps the result list and its buttons disabled until a search succeeds. Picking a
' record type sets enmQBSearchMode, which chooses the visible group box and which criteria can be
' ticked. SearchOption_CheckedChanged then keeps each criterion's inputs in step with its tick
' box, and both Clear buttons reuse it. The response-code checkers turn a status code into enabled
' or disabled result controls, plus a notice for any nonzero code, while lookups and Print All
' hand work to child forms.
Partial Friend Class FrmTxnListSearch
    Inherits System.Windows.Forms.Form

    Public WithEvents btn_Select As System.Windows.Forms.Button

    ''' <summary>
    ''' Maps a transaction-query status code to the state of the result list and its three action
    ''' buttons, returning True only for 0. Codes 1 and 500 share the no-match message, 3260 gets
    ''' the restricted message, and any other code, e.g. 42, shows "Unexpected return from
    ''' QuickBooks. (42 )".
    ''' </summary>
    Private Function CheckTxnResponseCode(ByVal intStatusCode As Integer) As Boolean
        If intStatusCode = 0 Then
            ' no problem
            lbx_Result.Enabled = True
            btn_Select.Enabled = True
            btn_ShowReport.Enabled = True
            btn_PrintALL.Enabled = True

            Return True
        ElseIf intStatusCode = 1 Or intStatusCode = 500 Then
            ShowSmallNoticeWindow("No match found in QuickBooks.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False

            Return False

        ElseIf intStatusCode = 3260 Then
            ShowSmallNoticeWindow("This is a restricted area." & vbCrLf & "Please contact Admin user.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False

            Return False
        Else
            ShowSmallNoticeWindow("Unexpected return from QuickBooks. (" & intStatusCode.ToString & " )")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False

            Return False
        End If
    End Function

    ''' <summary>
    ''' Same mapping as CheckTxnResponseCode for list queries, but it never touches btn_PrintALL, so
    ''' Print All keeps whatever state it had. It adds code 3150, whose message names the list type,
    ''' e.g. strListName "Vendor" gives "Please enter valid Vendor Name."
    ''' </summary>
    Private Function CheckListResponseCode(ByVal intStatusCode As Integer, _
                                            ByVal strListName As String) As Boolean
        If intStatusCode = 0 Then
            ' no problem
            lbx_Result.Enabled = True
            btn_Select.Enabled = True
            btn_ShowReport.Enabled = True

            Return True
        ElseIf intStatusCode = 1 Or intStatusCode = 500 Then
            ShowSmallNoticeWindow("No match found in QuickBooks.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False

            Return False
        ElseIf intStatusCode = 3150 Then
            ShowSmallNoticeWindow("Please enter valid " & strListName & " Name.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False

            Return False
        ElseIf intStatusCode = 3260 Then
            ShowSmallNoticeWindow("This is a restricted area." & vbCrLf & "Please contact Admin user.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            Return False
        Else
            ShowSmallNoticeWindow("Unexpected return from QuickBooks. (" & intStatusCode.ToString & " )")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            Return False
        End If
    End Function

    Private Sub btn_PrintALL_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btn_PrintALL.Click
        Dim i As Integer

        Dim arlstItemsList As New ArrayList
        ' Builds a new ArrayList from the list box entries so the print form receives its own list
        ' object rather than the list box's collection.
        For i = 0 To lbx_Result.Items.Count - 1
            arlstItemsList.Add(lbx_Result.Items.Item(i))
        Next i

        Dim frmPrintAll As New FrmBatchPrintAll
        ' Requires the owner to be an FrmSLBase: any other owner type makes the cast throw, and
        ' with no owner the GetGeminiConfig call below dereferences Nothing.
        frmPrintAll.SetSLBase(CType(Owner, FrmSLBase))
        frmPrintAll.SetListOfQBrecordAndItsList(arlstItemsList)

        frmPrintAll.TopMost = True
        ' The TopMost value that takes effect comes from the owner's configuration setting.
        frmPrintAll.TopMost = CType(Owner, FrmSLBase).GetGeminiConfig().GetAlwaysTopMost()
        frmPrintAll.ShowDialog()

    End Sub
#Region "Form Load and Search Options"
    ''' <summary>
    ''' Lists every searchable record type (AllTransaction to VendorCredit, in the enum's order) and
    ''' starts with all transactions, no criteria and no results.
    ''' </summary>
    Private Sub FrmTxnListSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbx_QBRecord.Items.Clear()
        ' For steps by 1 over the enum's integer values, so every value from AllTransaction to
        ' VendorCredit is added, including any number in that range that has no name.
        For enmType As QBWorkHelper.QBRecordType = QBWorkHelper.QBRecordType.AllTransaction To QBWorkHelper.QBRecordType.VendorCredit
            cbx_QBRecord.Items.Add(enmType)
        Next
        ' Both Clear handlers end by refreshing the inputs, so every criterion input starts
        ' disabled.
        btn_TxnClear_Click(Nothing, Nothing)
        btn_ListClear_Click(Nothing, Nothing)
        ' Items.Clear left the selection at -1, so this change raises SelectedIndexChanged, which
        ' sets enmQBSearchMode and the visible panel for the first type.
        cbx_QBRecord.SelectedIndex = 0
        ' Results stay disabled until a response-code check sees status 0.
        lbx_Result.Enabled = False
        btn_Select.Enabled = False
        btn_ShowReport.Enabled = False
        btn_PrintALL.Enabled = False
    End Sub

    ''' <summary>
    ''' The record type picks the search mode: list types get the list search (balance only for
    ''' Vendor and Customer, no date for Account and OtherName), transactions the transaction search
    ''' (no reference number for Deposit, item only for InventoryAdjustment).
    ''' </summary>
    Private Sub cbx_QBRecord_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx_QBRecord.SelectedIndexChanged
        enmQBRecordType = cbx_QBRecord.SelectedItem
        ' The group test comes first: any list-group type takes one of the list modes, and
        ' everything else takes a transaction mode.
        If QBWorkHelper.QBRecordTypeGroupFinder(enmQBRecordType) = QBWorkHelper.QBRecordType._ListGroup Then
            If enmQBRecordType = QBWorkHelper.QBRecordType.Vendor Or enmQBRecordType = QBWorkHelper.QBRecordType.Customer Then
                enmQBSearchMode = QBSearchMode.ListSearchWithBalance
            ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Account Or enmQBRecordType = QBWorkHelper.QBRecordType.OtherName Then
                enmQBSearchMode = QBSearchMode.ListSearchWithoutDate
            Else
                enmQBSearchMode = QBSearchMode.ListSearch
            End If
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.Deposit Then
            enmQBSearchMode = QBSearchMode.TxnSearchWithoutRefNumber
        ElseIf enmQBRecordType = QBWorkHelper.QBRecordType.InventoryAdjustment Then
            enmQBSearchMode = QBSearchMode.TxnSearchWithItem
        Else
            enmQBSearchMode = QBSearchMode.TxnSearch
        End If
        ' Relies on the enum order: values 3 to 5 are list modes and 0 to 2 are transaction modes,
        ' so e.g. TxnSearchWithItem (2) shows the transaction panel.
        gbx_ListSearch.Visible = enmQBSearchMode >= QBSearchMode.ListSearch
        gbx_TxnSearch.Visible = Not gbx_ListSearch.Visible
        ' Only the tick boxes are enabled here. Their text boxes, options and dates follow the
        ' ticks through SearchOption_CheckedChanged.
        cbx_TxnRefNum.Enabled = enmQBSearchMode <> QBSearchMode.TxnSearchWithoutRefNumber
        cbx_TxnItemName.Enabled = enmQBSearchMode = QBSearchMode.TxnSearchWithItem
        cbx_ListBalance.Enabled = enmQBSearchMode = QBSearchMode.ListSearchWithBalance
        cbx_ListModDate.Enabled = enmQBSearchMode <> QBSearchMode.ListSearchWithoutDate
        ' A criterion the record type can't use is unticked, so it is neither checked nor listed.
        cbx_TxnRefNum.Checked = cbx_TxnRefNum.Checked And cbx_TxnRefNum.Enabled
        cbx_TxnItemName.Checked = cbx_TxnItemName.Checked And cbx_TxnItemName.Enabled
        cbx_ListBalance.Checked = cbx_ListBalance.Checked And cbx_ListBalance.Enabled
        cbx_ListModDate.Checked = cbx_ListModDate.Checked And cbx_ListModDate.Enabled
    End Sub

    ''' <summary>
    ''' Each criterion's inputs are usable only while its box is ticked; the To date only in range
    ''' mode.
    ''' </summary>
    Private Sub SearchOption_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            cbx_TxnEntityName.CheckedChanged, cbx_TxnRefNum.CheckedChanged, cbx_TxnRefDate.CheckedChanged, cbx_TxnItemName.CheckedChanged, _
            rbt_TxnSingleDate.CheckedChanged, rbt_TxnRange.CheckedChanged, cbx_ListEntityName.CheckedChanged, cbx_ListBalance.CheckedChanged, _
            cbx_ListModDate.CheckedChanged, rbt_ListSingleDate.CheckedChanged
        ' Reads every tick box on each call and ignores its arguments, so one handler serves all
        ' senders and can be called with Nothing, as the Clear buttons do.
        tbx_TxnEntityName.Enabled = cbx_TxnEntityName.Checked
        btn_TxnEntitySearch.Enabled = cbx_TxnEntityName.Checked
        cbx_TxnRefOptions.Enabled = cbx_TxnRefNum.Checked
        tbx_TxnRefNum.Enabled = cbx_TxnRefNum.Checked
        rbt_TxnSingleDate.Enabled = cbx_TxnRefDate.Checked
        rbt_TxnRange.Enabled = cbx_TxnRefDate.Checked
        dte_TxnDateFrom.Enabled = cbx_TxnRefDate.Checked
        ' The To date needs both the date tick and range mode. Ticked with single date, only the
        ' From date is usable.
        dte_TxnDateTo.Enabled = cbx_TxnRefDate.Checked And rbt_TxnRange.Checked
        tbx_TxnItemSearch.Enabled = cbx_TxnItemName.Checked
        btn_TxnItemSearch.Enabled = cbx_TxnItemName.Checked
        cbx_ListEntityOption.Enabled = cbx_ListEntityName.Checked
        tbx_ListEntityName.Enabled = cbx_ListEntityName.Checked
        cbx_ListBalanceOption.Enabled = cbx_ListBalance.Checked
        tbx_ListBalance.Enabled = cbx_ListBalance.Checked
        rbt_ListSingleDate.Enabled = cbx_ListModDate.Checked
        rbt_ListRange.Enabled = cbx_ListModDate.Checked
        dte_ListDateFrom.Enabled = cbx_ListModDate.Checked
        dte_ListDateTo.Enabled = cbx_ListModDate.Checked And rbt_ListRange.Checked
    End Sub

    Private Sub btn_TxnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_TxnClear.Click
        ' Unticking may or may not raise CheckedChanged, depending on the previous state. The
        ' explicit refresh at the end updates the inputs either way.
        cbx_TxnEntityName.Checked = False
        cbx_TxnRefNum.Checked = False
        cbx_TxnRefDate.Checked = False
        cbx_TxnItemName.Checked = False
        tbx_TxnEntityName.ResetText()
        tbx_TxnRefNum.ResetText()
        tbx_TxnItemSearch.ResetText()
        ' Setting SelectedIndex to 0 assumes the option combo has at least one entry; on an empty
        ' combo it throws ArgumentOutOfRangeException.
        cbx_TxnRefOptions.SelectedIndex = 0
        ' Returns to single-date mode, so the To date is disabled once the inputs refresh.
        rbt_TxnSingleDate.Checked = True
        SearchOption_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub btn_ListClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ListClear.Click
        cbx_ListEntityName.Checked = False
        cbx_ListBalance.Checked = False
        cbx_ListModDate.Checked = False
        tbx_ListEntityName.ResetText()
        tbx_ListBalance.ResetText()
        ' As in the transaction panel, both option combos must hold at least one entry for index 0
        ' to be valid.
        cbx_ListEntityOption.SelectedIndex = 0
        cbx_ListBalanceOption.SelectedIndex = 0
        rbt_ListSingleDate.Checked = True
        SearchOption_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Find opens FrmEntityItemSearch owned by this form; its pick comes back through
    ''' ReceiveEntitySearchResult.
    ''' </summary>
    Private Sub btn_TxnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_TxnEntitySearch.Click, btn_TxnItemSearch.Click
        Dim frmSearch As New FrmEntityItemSearch
        Me.AddOwnedForm(frmSearch)
        ' The sender picks the mode: the item Find button asks for item names, and the entity
        ' button, or any other sender, asks for customer or vendor names.
        If sender Is btn_TxnItemSearch Then
            frmSearch.PassParameters(FrmEntityItemSearch.EntityItemSearchMode.ItemName)
        Else
            frmSearch.PassParameters(FrmEntityItemSearch.EntityItemSearchMode.CustomerVendorName)
        End If
        frmSearch.TopMost = True
        frmSearch.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Puts the picked item's name into the item criterion, and a picked customer or vendor into
    ''' the name criterion, ticking it.
    ''' </summary>
    Friend Sub ReceiveEntitySearchResult(ByVal objQBRecordItem As QBRecordItem, ByVal enmMode As FrmEntityItemSearch.EntityItemSearchMode)
        If enmMode = FrmEntityItemSearch.EntityItemSearchMode.ItemName Then
            ' Setting Checked raises CheckedChanged when the box was unticked, which enables the
            ' text box and its Find button through SearchOption_CheckedChanged.
            tbx_TxnItemSearch.Text = objQBRecordItem.GetEntityName
            cbx_TxnItemName.Checked = True
        Else
            tbx_TxnEntityName.Text = objQBRecordItem.GetEntityName
            cbx_TxnEntityName.Checked = True
        End If
    End Sub

    Private Sub btn_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub
#End Region
#Region "Class Member"
    ''' <summary>
    ''' Transaction modes occupy 0 to 2 and list modes 3 to 5. cbx_QBRecord_SelectedIndexChanged
    ''' picks the panel with a "&gt;= ListSearch" test, so a new list mode must be numbered 3 or
    ''' higher and a new transaction mode below 3.
    ''' </summary>
    Public Enum QBSearchMode As Integer
        TxnSearch = 0
        TxnSearchWithoutRefNumber = 1
        TxnSearchWithItem = 2

        ListSearch = 3
        ListSearchWithoutDate = 4
        ListSearchWithBalance = 5
    End Enum
#End Region
End Class
