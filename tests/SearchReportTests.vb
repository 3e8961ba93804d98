Imports System.IO
Imports System.Linq
Imports ElneDor
Imports Xunit

' E5: search / report on records (the Report event: FrmTxnListSearch, FrmEntityItemSearch, FrmReport,
' FrmBatchPrintAll) and E19: e-mail linked files with or without the record (SendOutlookEmail; the
' Outlook stand-in writes each mail into $OUTLOOK_OUTBOX); behind the licence gate. Invoice 1001 of the
' sample company (and check 501) have two linked text files.
Public Class SearchReportTests
    Implements IDisposable

    ''' <summary>
    ''' Stays Nothing until the first Inform call, which uses it as the signal to set up the driver,
    ''' the add-in and the company file. Because xUnit builds a new instance for each test, every
    ''' test gets that setup once.
    ''' </summary>
    Private objAddIn As Callback
    Private objDriver As DialogDriver
    ''' <summary>
    ''' Eight hex characters of a new GUID ("N" format has no hyphens). They are appended to every
    ''' linked file name, so this test's files and prints can be told apart from those of other
    ''' tests.
    ''' </summary>
    Private ReadOnly strTag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private strFiles, strOutbox As String

    ''' <summary>Hands the add-in the menu event strEvent; first (on the test's own thread, where the forms
    ''' live) the add-in past the gate on a fresh company file whose invoice 1001 and check 501 link two text files.</summary>
    Private Sub Inform(ByVal strEvent As String, Optional ByVal strWindow As String = "")
        ' The setup runs only on the first call. Later calls, such as a second Report event, reuse
        ' the same add-in, company file, folders and links.
        If objAddIn Is Nothing Then
            objDriver = New DialogDriver
            objAddIn = AddInHost.NewAddInPastTheGate()
            ' CreateDirectory hands back the folder's DirectoryInfo, whose FullName is the
            ' absolute path that LinkedFile builds on.
            strFiles = Directory.CreateDirectory(Path.Combine(AddInHost.CompanyFolder(), "files")).FullName
            strOutbox = Path.Combine(AddInHost.CompanyFolder(), "outbox")
            ' This is set before any event reaches the add-in, so every mail sent during the test
            ' lands in this test's own outbox, which Mails reads.
            Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", strOutbox)
            Dim strLinks As String = ""
            Dim strValues() As String = {"C|2|" & LinkedFile("a"), "E|2|" & LinkedFile("b")}
            For i As Integer = 0 To 1
                ' Each pass appends one DataExtRet element as plain text, owned by STR_GUID, so
                ' the two passes give two custom fields.
                strLinks &= "<DataExtRet><OwnerID>" & QBWorkHelper.STR_GUID & "</OwnerID><DataExtName>" & QBWorkHelper.STR_DATAEXT_NAME_LINE(i) & _
                            "</DataExtName><DataExtType>STR255TYPE</DataExtType><DataExtValue>" & strValues(i) & "</DataExtValue></DataExtRet>"
            Next
            Dim strCompany As String = Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
            ' A plain text replace rather than an XML edit. It puts both links right after every
            ' RefNumber element that reads exactly 1001 or 501, so both records carry the same two
            ' files.
            File.WriteAllText(strCompany, File.ReadAllText(strCompany).Replace("<RefNumber>1001</RefNumber>", "<RefNumber>1001</RefNumber>" & strLinks) _
                                                                      .Replace("<RefNumber>501</RefNumber>", "<RefNumber>501</RefNumber>" & strLinks))
        End If
        ' Runs on every call. strWindow defaults to empty, and only ShowRecord passes a
        ' current-window element.
        objAddIn.inform(AddInHost.MenuEvent(strEvent, strWindow))
    End Sub

    ''' <summary>
    ''' Forms close first, then the driver is disposed. The last assert fails the test if any step
    ''' queued with On, Click or Notice was never used by a dialog.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AddInHost.CloseForms()
        objDriver.Dispose()
        Assert.Equal(0, objDriver.Pending)
    End Sub

    ''' <summary>The path of linked file strName (written if missing): unique names, as prints are kept by name.</summary>
    Private Function LinkedFile(ByVal strName As String) As String
        ' The name, the tag and .txt, for example "a" with tag 1f2e3d4c gives a1f2e3d4c.txt in the
        ' files folder.
        Dim strFile As String = Path.Combine(strFiles, strName & strTag & ".txt")
        ' The file is written only when absent, so repeat calls give the same path without
        ' rewriting it. A call made after the file is deleted writes it again.
        If Not File.Exists(strFile) Then File.WriteAllText(strFile, "file " & strName)
        Return strFile
    End Function

    Private Function ShowSearch() As FrmTxnListSearch
        Inform("Report")
        ' Single throws if the Report event leaves no search window open, or more than one.
        Return Application.OpenForms.OfType(Of FrmTxnListSearch).Single()
    End Function

    ''' <summary>Searches invoices whose reference number contains strRef.</summary>
    Private Function SearchInvoices(ByVal strRef As String) As FrmTxnListSearch
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        ' The record type is chosen first because it decides which criteria are enabled (see
        ' RecordType_ChoosesTheSearchAndItsCriteria).
        frmSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Invoice
        frmSearch.cbx_TxnRefNum.Checked = True
        frmSearch.cbx_TxnRefOptions.SelectedItem = "Contains..."
        frmSearch.tbx_TxnRefNum.Text = strRef
        frmSearch.btn_TxnSearch.PerformClick()
        Return frmSearch
    End Function

    Private Shared Function Results(ByVal objList As ListBox) As String()
        ' Each item's ToString is what the list shows, for example "Invoice: 1001".
        Return objList.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    ''' <summary>Searches FrmEntityItemSearch for strName and hands the first match back.</summary>
    Private Shared Sub Pick(ByVal frmFind As FrmEntityItemSearch, ByVal strName As String, ByVal strOption As String)
        ' The search runs and the first row is taken. With no match, setting SelectedIndex to 0 on
        ' an empty ListBox throws ArgumentOutOfRangeException, and the step fails.
        frmFind.tbx_Name.Text = strName
        frmFind.cbx_Option.SelectedItem = strOption
        frmFind.btn_Search.PerformClick()
        frmFind.lbx_Result.SelectedIndex = 0
        frmFind.btn_Select.PerformClick()
    End Sub

    ''' <summary>The files attached to each mail the Outlook stand-in was asked to show, oldest first.</summary>
    Private Function Mails() As String()
        ' With no outbox folder, nothing was mailed yet, so the result is empty.
        If Not Directory.Exists(strOutbox) Then Return {}
        ' One string per mail file, sorted by path. Each Content-Disposition line is split on
        ' double quotes and part 1 is kept: filename="a1f2e3d4c.txt" gives a1f2e3d4c.txt. Several
        ' attachments are joined with spaces.
        Return Directory.GetFiles(strOutbox).OrderBy(Function(f) f).Select(Function(f) _
            String.Join(" ", File.ReadAllLines(f).Where(Function(l) l.StartsWith("Content-Disposition")).Select(Function(l) l.Split(""""c)(1)))).ToArray()
    End Function

#Region "E5 jobs"

    <Fact>
    Public Sub ReportEvent_TransactionSearch_ListsTheMatchingRecords()
        ' "Contains 100" matches both 1001 and 1002. The detail ends with 2, the two links Inform
        ' gave invoice 1001.
        Dim frmSearch As FrmTxnListSearch = SearchInvoices("100")
        Assert.Equal({"Invoice: 1001", "Invoice: 1002"}, Results(frmSearch.lbx_Result))
        Assert.EndsWith("Total number of linked item(s): 2", frmSearch.tbx_SelectedItemDetail.Text)
    End Sub

    <Fact>
    Public Sub ListSearch_ByNameAndByBalance()
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        frmSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Customer
        frmSearch.cbx_ListEntityName.Checked = True
        frmSearch.cbx_ListEntityOption.SelectedItem = "Start with..."
        frmSearch.tbx_ListEntityName.Text = "Ab"
        frmSearch.btn_ListSearch.PerformClick()
        Assert.Equal({"Customer: Abercrombie, Kristy", "Customer: Abercrombie, Kristy:Family Room"}, Results(frmSearch.lbx_Result))

        frmSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Vendor
        ' Clear comes after the switch to Vendor so the name criterion from the customer search no
        ' longer applies. Only the balance above 100 narrows the vendors.
        frmSearch.btn_ListClear.PerformClick()
        frmSearch.cbx_ListBalance.Checked = True
        frmSearch.cbx_ListBalanceOption.SelectedItem = ">"
        frmSearch.tbx_ListBalance.Text = "100"
        frmSearch.btn_ListSearch.PerformClick()
        Assert.Equal({"Vendor: Stone Works"}, Results(frmSearch.lbx_Result))
    End Sub

    <Fact>
    Public Sub Select_OpensTheRecordWithItsLinksInTheMainWindow()
        Dim frmSearch As FrmTxnListSearch = SearchInvoices("1001")
        frmSearch.btn_Select.PerformClick()
        Dim frmMain As FrmMainWindow = Application.OpenForms.OfType(Of FrmMainWindow).Single(Function(f) f.Visible)
        Dim frmBase As FrmSLBase = CType(frmMain.Owner, FrmSLBase)
        Assert.Equal("Invoice: 1001", frmBase.GetQBRecordItem().ToString())
        ' Index 1 is the second link, which Inform made file b.
        Assert.Equal(LinkedFile("b"), frmBase.GetListofLinkedFile().GetFullPath(1))
    End Sub

    <Fact>
    Public Sub Find_HandsThePickedVendorBack()
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        frmSearch.cbx_TxnEntityName.Checked = True
        ' The step is queued before the Find click, so it runs when FrmEntityItemSearch shows and
        ' hands back the first vendor starting with Stone.
        objDriver.[On]("FrmEntityItemSearch", Sub(f) Pick(CType(f, FrmEntityItemSearch), "Stone", "Start with..."))
        frmSearch.btn_TxnEntitySearch.PerformClick()
        Assert.Equal("Stone Works", frmSearch.tbx_TxnEntityName.Text)
        frmSearch.btn_TxnSearch.PerformClick()
        ' Eight results: with no record type picked here, the search by that vendor's name returns
        ' them all, bills among them.
        Assert.Equal(8, frmSearch.lbx_Result.Items.Count)
        Assert.Contains("Bill: Stone Works - 02/25/2005", Results(frmSearch.lbx_Result))
    End Sub

    <Fact>
    Public Sub ShowReport_ReportsTheCriteriaAndEachRecordWithItsLinks()
        Dim frmSearch As FrmTxnListSearch = SearchInvoices("100")
        Dim strReport As String = Nothing
        objDriver.[On]("FrmReport", Sub(f)
                                        strReport = CType(f, FrmReport).tbx_Report.Text
                                        ' The step closes the report itself, so the Show Report
                                        ' click can return.
                                        f.Close()
                                    End Sub)
        frmSearch.btn_ShowReport.PerformClick()
        Assert.StartsWith("- Search Criteria -", strReport)
        Assert.Contains("Reference Number Search Text: 100", strReport)
        Assert.Contains("Number of records: 2", strReport)
        Assert.Contains("Invoice Number: 1001", strReport)
        ' Each linked file of a record is listed on its own line, indented three spaces, a before
        ' b as linked.
        Assert.Contains("   " & LinkedFile("a") & vbCrLf & "   " & LinkedFile("b"), strReport)
    End Sub

    <Fact>
    Public Sub PrintAll_PrintsEveryLinkedFileOfTheResults()
        Dim frmSearch As FrmTxnListSearch = SearchInvoices("100")
        ' Prints are looked for under the user's profile in a PDF folder, matched by the tag.
        Dim strPrinted As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim strSeen As String = Nothing
        objDriver.[On]("FrmBatchPrintAll", Sub(f)
                                               Dim frmPrint As FrmBatchPrintAll = CType(f, FrmBatchPrintAll)
                                               strSeen = frmPrint.lbx_Records.Items.Count & " " & frmPrint.lbl_NumberOfFiles.Text
                                               frmPrint.btn_Print.PerformClick()
                                           End Sub).Click("FrmDefaultPrinterWarning", "btn_Continue")
        frmSearch.btn_PrintALL.PerformClick()
        Assert.Equal("2 Linked file(s) to print: 2", strSeen)
        ' Printing finishes after the click returns, so this polls up to 100 times at 100 ms
        ' (about ten seconds) until both prints appear. The assert that follows reports a timeout
        ' as a count mismatch.
        For i As Integer = 1 To 100
            If Directory.Exists(strPrinted) AndAlso Directory.GetFiles(strPrinted, "*" & strTag & "*").Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(2, Directory.GetFiles(strPrinted, "*" & strTag & "*").Length)
    End Sub

#End Region

#Region "E5 rules"

    ''' <summary>The record type picks the search: list or transaction criteria, and which of them apply.</summary>
    <Fact>
    Public Sub RecordType_ChoosesTheSearchAndItsCriteria()
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        Dim lstModes As New List(Of String)
        For Each enmType As QBWorkHelper.QBRecordType In {QBWorkHelper.QBRecordType.AllTransaction, QBWorkHelper.QBRecordType.Deposit, QBWorkHelper.QBRecordType.InventoryAdjustment, _
                                                          QBWorkHelper.QBRecordType.Vendor, QBWorkHelper.QBRecordType.Employee, QBWorkHelper.QBRecordType.Account}
            frmSearch.cbx_QBRecord.SelectedItem = enmType
            If frmSearch.gbx_TxnSearch.Visible Then
                ' Each entry names the group that is shown and which criteria it enables. For
                ' example, Deposit gives plain "Txn" because its reference number box is off,
                ' while InventoryAdjustment gives "Txn ref item".
                lstModes.Add("Txn" & If(frmSearch.cbx_TxnRefNum.Enabled, " ref", "") & If(frmSearch.cbx_TxnItemName.Enabled, " item", ""))
            Else
                lstModes.Add("List" & If(frmSearch.cbx_ListBalance.Enabled, " balance", "") & If(frmSearch.cbx_ListModDate.Enabled, " date", ""))
            End If
        Next
        Assert.Equal({"Txn ref", "Txn", "Txn ref item", "List balance date", "List date", "List"}, lstModes)
        ' 26 record types are offered.
        Assert.Equal(26, frmSearch.cbx_QBRecord.Items.Count)
    End Sub

    ''' <summary>A ticked criterion's inputs are usable; the date searches a single day or a range; Clear unticks.</summary>
    <Fact>
    Public Sub DateCriterion_SingleDayOrRange()
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        frmSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Invoice
        Assert.False(frmSearch.dte_TxnDateFrom.Enabled)
        frmSearch.cbx_TxnRefDate.Checked = True
        Assert.True(frmSearch.dte_TxnDateFrom.Enabled)
        Assert.False(frmSearch.dte_TxnDateTo.Enabled)
        ' With Range unticked only the From date counts, so 4/12/2005 finds just invoice 1002.
        frmSearch.dte_TxnDateFrom.Value = #4/12/2005#
        frmSearch.btn_TxnSearch.PerformClick()
        Assert.Equal({"Invoice: 1002"}, Results(frmSearch.lbx_Result))

        frmSearch.rbt_TxnRange.Checked = True
        Assert.True(frmSearch.dte_TxnDateTo.Enabled)
        ' The range covers all of March 2005, which holds invoice 1001 only.
        frmSearch.dte_TxnDateFrom.Value = #3/1/2005#
        frmSearch.dte_TxnDateTo.Value = #3/31/2005#
        frmSearch.btn_TxnSearch.PerformClick()
        Assert.Equal({"Invoice: 1001"}, Results(frmSearch.lbx_Result))

        ' Clear unticks the date criterion and disables its input again.
        frmSearch.btn_TxnClear.PerformClick()
        Assert.False(frmSearch.cbx_TxnRefDate.Checked)
        Assert.False(frmSearch.dte_TxnDateFrom.Enabled)
    End Sub

    <Fact>
    Public Sub Find_HandsThePickedItemBack()
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        frmSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.InventoryAdjustment
        frmSearch.cbx_TxnItemName.Checked = True
        ' "Exactly..." needs the whole name, and the first match is handed back into the item box.
        objDriver.[On]("FrmEntityItemSearch", Sub(f) Pick(CType(f, FrmEntityItemSearch), "Paver", "Exactly..."))
        frmSearch.btn_TxnItemSearch.PerformClick()
        Assert.Equal("Paver", frmSearch.tbx_TxnItemSearch.Text)
        frmSearch.btn_TxnSearch.PerformClick()
        Assert.Equal({"InventoryAdjustment: Baker's Pond - 03/21/2005"}, Results(frmSearch.lbx_Result))
    End Sub

    <Fact>
    Public Sub Search_WithoutCriterionOrMatch_GivesTheNotices()
        Dim frmSearch As FrmTxnListSearch = ShowSearch()
        ' Each Notice call is queued before the click that raises its notice, and its list is read
        ' afterwards. This first one comes from searching with no criterion ticked.
        Dim lstSeen As List(Of String) = objDriver.Notice("FrmSmallNotice")
        frmSearch.btn_TxnSearch.PerformClick()
        Dim lstNoMatch As List(Of String) = objDriver.Notice("FrmSmallNotice")
        ' This hands the Report event again; ShowSearch's Single passes only if one search window
        ' is still open.
        SearchInvoices("ZZZ")
        Assert.Equal({"Please enter search object.", "No match found in QuickBooks."}, lstSeen.Concat(lstNoMatch))
        ' With no results, Select, Show Report and Print All all stay disabled.
        Assert.False(frmSearch.btn_Select.Enabled Or frmSearch.btn_ShowReport.Enabled Or frmSearch.btn_PrintALL.Enabled)

        frmSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Customer
        frmSearch.cbx_ListBalance.Checked = True
        ' A balance that is not a number is refused with its own notice before any search.
        frmSearch.tbx_ListBalance.Text = "abc"
        lstSeen = objDriver.Notice("FrmSmallNotice")
        frmSearch.btn_ListSearch.PerformClick()
        Assert.Equal({"Please enter valid amount in Balance."}, lstSeen)
    End Sub

    ''' <summary>ReLink's search: its OK hands all results to FrmReLink.</summary>
    <Fact>
    Public Sub ReLinkSearch_OK_HandsTheResultsToReLink()
        ' The search window's owner is the FrmSLBase that ShowReLink is called on.
        Dim frmBase As FrmSLBase = CType(ShowSearch().Owner, FrmSLBase)
        Dim strGot As String() = Nothing
        ' The steps are queued in the order they are expected: FrmReLink's search button, then the
        ' ReLink search form's criteria and Select, then a FrmReLink step that reads the result
        ' list and closes the form.
        objDriver.Click("FrmReLink", "btn_Search_Search").[On]("FrmTxnListSearchForReLink", Sub(f)
                                                                                          Dim frmReSearch As FrmTxnListSearchForReLink = CType(f, FrmTxnListSearchForReLink)
                                                                                          frmReSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Invoice
                                                                                          frmReSearch.cbx_TxnRefNum.Checked = True
                                                                                          frmReSearch.tbx_TxnRefNum.Text = "100"
                                                                                          frmReSearch.btn_TxnSearch.PerformClick()
                                                                                          frmReSearch.btn_Select.PerformClick()
                                                                                      End Sub)
        objDriver.[On]("FrmReLink", Sub(f)
                                        strGot = Results(CType(f, FrmReLink).lbx_Search_Result)
                                        f.Close()
                                    End Sub)
        frmBase.ShowReLink()
        ' strGot stays Nothing if that last step never runs, which fails this assert.
        Assert.Equal({"Invoice: 1001", "Invoice: 1002"}, strGot)
    End Sub

#End Region

#Region "E19"

    ''' <summary>The add-in's menu on a transaction's window in QuickBooks: its main window on that record.</summary>
    Private Function ShowRecord(ByVal strType As String, ByVal strTxnID As String) As FrmMainWindow
        ' The window element names the transaction type and TxnID the menu was opened on, as
        ' QuickBooks' current window.
        Inform("Linked2005", "<CurrentWindow><TxnTypeID><TxnType>" & strType & "</TxnType><TxnID>" & strTxnID & "</TxnID></TxnTypeID></CurrentWindow>")
        Return Application.OpenForms.OfType(Of FrmMainWindow).Single(Function(f) f.Visible)
    End Function

    <Fact>
    Public Sub Email_SelectedLinksWithOrWithoutTheRecord()
        Dim frmMain As FrmMainWindow = ShowRecord("Invoice", "1A-1")
        ' Item 1 is file b, so the first two mails carry b only.
        frmMain.lvw_List.Items(1).Selected = True
        frmMain.MenuItem_Context_Email_WithoutRecord.PerformClick()
        frmMain.MenuItem_Context_Email_WithRecord.PerformClick()
        frmMain.menuItem_File_EmailAllWithRecord.PerformClick()
        Dim strB As String = Path.GetFileName(LinkedFile("b"))
        ' Three mails in order: b alone; b with the record's Invoice.txt; then every link, a and
        ' b, with Invoice.txt.
        Assert.Equal({strB, strB & " Invoice.txt", Path.GetFileName(LinkedFile("a")) & " " & strB & " Invoice.txt"}, Mails())
        ' The record text is written under the install path, and it begins with the invoice's type
        ' and number.
        Assert.StartsWith("Invoice 1001", File.ReadAllText(Callback.strInstallPath & "Invoice.txt"))
    End Sub

    ''' <summary>A record with no text to attach is said so and mailed with its files; a missing file fails the mail; no file
    ''' selected, no mail, and the code's notice.</summary>
    <Fact>
    Public Sub Email_OfARecordWithoutText_OrOfAMissingFile()
        ' TxnID 24-1 is a check, one of the two records Inform linked, so it carries files a and
        ' b.
        Dim frmMain As FrmMainWindow = ShowRecord("Check", "24-1")
        Dim lstSeen As List(Of String) = objDriver.Notice("FrmNotice")
        frmMain.menuItem_File_EmailAllWithRecord.PerformClick()
        Assert.StartsWith("Record not supported", lstSeen.Single())
        ' Despite the notice, the mail still goes out with both linked files.
        Assert.Equal(Path.GetFileName(LinkedFile("a")) & " " & Path.GetFileName(LinkedFile("b")), Mails().Single())

        Dim strA As String = LinkedFile("a")
        ' Deleting a makes the next mail of item 0 fail with the FMW-301 notice, and no new mail
        ' is written.
        File.Delete(strA)
        lstSeen = objDriver.Notice("FrmNotice")
        frmMain.lvw_List.Items(0).Selected = True
        frmMain.MenuItem_Context_Email_WithoutRecord.PerformClick()
        Assert.StartsWith("[FMW-301]", lstSeen.Single())
        Assert.Single(Mails())

        lstSeen = objDriver.Notice("FrmNotice")
        ' With nothing selected, mailing with the record only gives the notice, and the outbox
        ' still holds the single mail from earlier.
        frmMain.lvw_List.SelectedItems.Clear()
        frmMain.MenuItem_Context_Email_WithRecord.PerformClick()
        Assert.Contains("Linked files are not verified.", lstSeen.Single())
        Assert.Single(Mails())
    End Sub

#End Region

End Class
