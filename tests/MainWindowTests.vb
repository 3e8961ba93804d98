Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports System.Reflection
Imports ElneDor
Imports Microsoft.Win32
Imports Xunit

' ElneDor's main window (E14-E17, E20-E22): a record opened from the host's Linked2005 event on a fresh
' copy of the sample company file, behind the licence gate, then driven through the window's menus.
Public Class MainWindowTests

    Private ReadOnly lstSaid As New List(Of String)
    Private strDocs As String

    ' E14: Verify lists each link as found or missing, before and after the path mapping; the permanent fix
    ' writes the mapped paths into the record's custom fields and the list shows them found.
    <Fact>
    Public Sub Verify_ShowsEachLinkFoundOrMissing_AndTheFixWritesTheMappedPaths()
        Using objDriver As New DialogDriver
            Dim objMain As FrmMainWindow = Open(NewAddIn(), Txn("1A-1"), "docs\a.txt", "old\a.txt")
            Base(objMain).SetFilePathMappingCondition(Mapping("\old\", "\docs\"))
            Dim strBefore(), strAfter() As String
            objDriver.On("FrmVerifyLink", Sub(f)
                                              strBefore = Rows(CType(f, FrmVerifyLink).lvw_Result)
                                              CType(f, FrmVerifyLink).btn_LinkFix.PerformClick()
                                          End Sub).On("FrmSmallNotice", Answer("btn_OK"))
            objDriver.On("FrmVerifyLink", Sub(f)
                                              strAfter = Rows(CType(f, FrmVerifyLink).lvw_Result)
                                              CType(f, FrmVerifyLink).btn_Close.PerformClick()
                                          End Sub)
            objMain.menuItem_Link_Verify.PerformClick()
            Assert.Equal({"1|docs\a.txt|Yes|docs\a.txt|Yes", "2|old\a.txt|No|docs\a.txt|Yes"}, strBefore)
            Assert.Equal({"Done."}, lstSaid)
            Assert.Equal({"1|docs\a.txt|Yes|docs\a.txt|Yes", "2|docs\a.txt|Yes|docs\a.txt|Yes"}, strAfter)
            Assert.Equal({"C|2|docs\a.txt", "E|2|docs\a.txt"}, Stored("InvoiceRet", "1A-1"))
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' E15: ReLink finds records through its search window, previews the From / To rule on the selected one and
    ' rewrites the stored paths of every record found.
    <Fact>
    Public Sub ReLink_RewritesTheStoredPathsOfTheRecordsSearched()
        Using objDriver As New DialogDriver
            Dim objAddIn As Callback = NewAddIn()
            Links("InvoiceRet", "1A-2", "old\b.txt")
            File.WriteAllText(Path.Combine(strDocs, "b.txt"), "b")
            Dim strPreview() As String
            objDriver.On("FrmReLink", Sub(f)
                                          Dim objReLink As FrmReLink = CType(f, FrmReLink)
                                          objReLink.tbx_ChangeFrom.Text = "\old\"
                                          objReLink.tbx_ChangeTo.Text = "\docs\"
                                          objReLink.btn_PathMapping_Apply.PerformClick()
                                          objReLink.btn_Search_Search.PerformClick()
                                          strPreview = Rows(objReLink.lvw_Preview)
                                          objReLink.btn_Perform.PerformClick()
                                          objReLink.btn_Close.PerformClick()
                                      End Sub).On("FrmTxnListSearchForReLink", AddressOf SearchInvoicesOf2005)
            objDriver.On("FrmCallee", Answer("btnYes")).On("FrmSmallNotice", Answer("btn_OK"))
            Open(objAddIn, Txn("1A-1"), "docs\a.txt", "old\a.txt").menuItem_Option_ReLink.PerformClick()
            Assert.Equal({"|docs\a.txt", "|old\a.txt|docs\a.txt|Yes"}, strPreview)
            Assert.Equal({"Current links may not be restored once the ReLink has been performed." & vbCrLf & "Do you want to proceed ReLink?", "Done."}, lstSaid)
            Assert.Equal({"C|2|docs\a.txt", "E|2|docs\a.txt"}, Stored("InvoiceRet", "1A-1"))
            Assert.Equal({"E|1|docs\b.txt"}, Stored("InvoiceRet", "1A-2"))
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' E16: rules added, edited, moved up and deleted in the mapping window are saved, in their order, to the
    ' encrypted mapping file, and the link they map is shown as found.
    <Fact>
    Public Sub FilePathMapping_RulesEditedAndSaved_AreAppliedToTheLinksShown()
        Using objDriver As New DialogDriver
            Dim objMain As FrmMainWindow = Open(NewAddIn(), Txn("1A-1"), "old\a.txt")
            Assert.Equal(Color.Gray, objMain.lvw_List.Items(0).ForeColor)
            objDriver.On("FrmFilePathMapping", Sub(f)
                                                   Dim objMapping As FrmFilePathMapping = CType(f, FrmFilePathMapping)
                                                   For Each strRule As String In {"\x\|\y\", "\old\|\docs\", "zz|ww"}
                                                       AddRule(objMapping, strRule)
                                                   Next
                                                   Pick(objMapping.lvw_Condition, 0)
                                                   AddRule(objMapping, "\x\|\z\")
                                                   Pick(objMapping.lvw_Condition, 1)
                                                   objMapping.btn_Up.PerformClick()
                                                   Pick(objMapping.lvw_Condition, 2)
                                                   objMapping.btn_Delete.PerformClick()
                                                   objMapping.btn_OK.PerformClick()
                                               End Sub)
            objMain.menuItem_Option_FilePathMapping.PerformClick()
            Assert.Equal("CDTN:From:\old\|To:\docs\*CDTN:From:\x\|To:\z\*EOF" & vbCrLf, MappingFile())
            Assert.Equal(Color.Black, objMain.lvw_List.Items(0).ForeColor)
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' E17: "Show QuickBooks Entry" asks QuickBooks to show the open transaction and list record; the stand-in
    ' keeps each display request in the company file.
    <Fact>
    Public Sub ShowInQuickBooks_TransactionAndListRecords_ReachQuickBooks()
        Using objDriver As New DialogDriver
            Dim objAddIn As Callback = NewAddIn()
            Open(objAddIn, Txn("1A-1")).menuItem_File_ShowInQB.PerformClick()
            Open(objAddIn, List("Customer", "80000001-1")).menuItem_File_ShowInQB.PerformClick()
            Assert.Equal({"TxnDisplayModRq:Invoice1A-1", "ListDisplayModRq:Customer80000001-1"}, DisplayRequests())
            Assert.Empty(objDriver.Seen)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' E20: opening a linked file hands it to the desktop's opener; a missing one gives the notice; its
    ' properties show its name, type and the check of its path.
    <Fact>
    Public Sub OpenItem_TheShellOpensTheFile_AMissingOneGivesTheNotice_AndItsProperties()
        Using objDriver As New DialogDriver
            Dim strOpened As String = TestHost.UseStubLog("xdg-open", "XDG_OPEN_LOG")
            Dim objMain As FrmMainWindow = Open(NewAddIn(), Txn("1A-1"), "docs\a.txt", "old\a.txt")
            Pick(objMain.lvw_List, 0)
            objMain.MenuItem_Context_OpenItem.PerformClick()
            Assert.Equal(Path.Combine(strDocs, "a.txt"), TestHost.WaitForLine(strOpened))
            objDriver.On("FrmItemProperties", Sub(f)
                                                  Dim objProperties As FrmItemProperties = CType(f, FrmItemProperties)
                                                  lstSaid.AddRange({objProperties.lbl_FileName.Text, objProperties.lbl_ItemType.Text, objProperties.lbl_PathValidation.Text,
                                                                    objProperties.lbl_AfterPathMapping.Text, objProperties.pbx_Icon.Visible.ToString()})
                                                  objProperties.btn_Close.PerformClick()
                                              End Sub)
            objMain.MenuItem_Context_Properties.PerformClick()
            Pick(objMain.lvw_List, 1)
            objDriver.On("FrmNotice", Answer("btn_OK"))
            objMain.MenuItem_Context_OpenItem.PerformClick()
            Assert.Equal({"a.txt", "Unknown file type", "(Validated)", "N/A", "True", vbCrLf & "Unable to open this item" & vbCrLf & "This file does not exist."}, lstSaid)
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' E21: Previous / Next move through the records opened; Revert puts back what is stored after asking;
    ' a new entry asks to clear the window and leaves the record in the history.
    <Fact>
    Public Sub PreviousNextRevertAndNewEntry_MoveThroughTheRecordsOpened()
        Using objDriver As New DialogDriver
            Dim objAddIn As Callback = NewAddIn()
            Open(objAddIn, Txn("1A-1"), "docs\a.txt", "old\a.txt")
            Dim objMain As FrmMainWindow = Open(objAddIn, List("Customer", "80000001-1"))
            Assert.Equal({True, False}, {objMain.btnPrev.Enabled, objMain.btnNext.Enabled})
            objMain.btnPrev.PerformClick()
            Assert.Equal({"1A-1", "True"}, {Base(objMain).GetQBRecordItem().GetListTxnID(), objMain.btnNext.Enabled.ToString()})
            Pick(objMain.lvw_List, 0)
            objDriver.On("FrmCallee", Answer("btnYes")).On("FrmCallee", Answer("btnYes"))
            objMain.menuItem_Link_DelLink.PerformClick()
            Assert.Equal(1, Base(objMain).GetListofLinkedFile().GetNumberofFiles())
            objMain.btnRefresh.PerformClick()
            Assert.Equal(2, Base(objMain).GetListofLinkedFile().GetNumberofFiles())
            objMain.btnNext.PerformClick()
            Assert.Equal("80000001-1", Base(objMain).GetQBRecordItem().GetListTxnID())
            objDriver.On("FrmCallee", Answer("btnYes"))
            objMain.menuItem_File_New_WithQBRecord.PerformClick()
            Assert.Equal(QBWorkHelper.QBRecordType._Empty_, Base(objMain).GetQBRecordItem().GetQBRecordMode())
            Assert.Equal("80000001-1", Base(objMain).GetPrevQBRecord().GetListTxnID())
            Assert.Equal({"Do you want to remove 1 link(s)?", "Would you like to revert linked file(s) in SourceLink?", "Would you like to clear SourceLink?"}, lstSaid)
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' E22: About shows the version and the licence library's system ID; Help opens the help file in the
    ' installation folder, or says it is missing; Always on Top is switched for the window and those opened after.
    <Fact>
    Public Sub AboutHelpAndAlwaysOnTop()
        Using objDriver As New DialogDriver
            Dim strOpened As String = TestHost.UseStubLog("xdg-open", "XDG_OPEN_LOG")
            Dim strInstall As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "install-" & Guid.NewGuid().ToString("N"))).FullName
            File.WriteAllText(Path.Combine(strInstall, "SourceLinkHelp.chm"), "help")
            Dim objMain As FrmMainWindow = Open(NewAddIn(strInstall.Replace("/", "\") & "\"), Txn("1A-1"))
            objDriver.On("FrmAbout", Sub(f)
                                         lstSaid.AddRange({CType(f, FrmAbout).lbl_GeminiVersion.Text, CType(f, FrmAbout).lbl_SystemID.Text, f.TopMost.ToString()})
                                         Dim llbEmail As LinkLabel = CType(f, FrmAbout).llb_Email
                                         GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(llbEmail, {New LinkLabelLinkClickedEventArgs(llbEmail.Links(0))})
                                         CType(f, FrmAbout).btn_Close.PerformClick()
                                     End Sub)
            objMain.menuItem_Help_AboutGemini.PerformClick()
            Assert.Equal("mailto:support@vendor.example", TestHost.WaitForLine(strOpened))
            File.Delete(strOpened)
            objMain.menuItem_Help_GeminiHelp.PerformClick()
            Assert.Equal(Path.Combine(strInstall, "SourceLinkHelp.chm"), TestHost.WaitForLine(strOpened))
            File.Delete(Path.Combine(strInstall, "SourceLinkHelp.chm"))
            objDriver.On("FrmSmallNotice", Answer("btn_OK"))
            objMain.menuItem_Help_GeminiHelp.PerformClick()
            Assert.Equal({"SourceLink® Version: 1.0.0.0", "System ID: " & New MelveRo.MelveRo().GetHostID(), "True", "Could not find Help file. Please reinstall SourceLink."}, lstSaid)

            Assert.Equal({True, True}, {objMain.TopMost, objMain.menuItem_Option_AlwaysOnTop.Checked})
            objMain.menuItem_Option_AlwaysOnTop.PerformClick()
            Assert.Equal({False, False}, {objMain.TopMost, objMain.menuItem_Option_AlwaysOnTop.Checked})
            objDriver.On("FrmAbout", Sub(f)
                                         lstSaid.Add(f.TopMost.ToString())
                                         CType(f, FrmAbout).btn_Close.PerformClick()
                                     End Sub)
            objMain.menuItem_Help_AboutGemini.PerformClick()
            Assert.Equal("False", lstSaid.Last())
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

#Region "Rules and branches the jobs rest on"

    ' Verify: without mapping rules there are no mapped columns and no fix; with unsaved changes the fix asks
    ' to save them first: Cancel fixes nothing, Save saves and then fixes the same record.
    <Fact>
    Public Sub Verify_NoRulesNoFix_UnsavedChangesAskFirstAndCancelFixesNothing()
        Using objDriver As New DialogDriver
            Dim objMain As FrmMainWindow = Open(NewAddIn(), Txn("1A-1"), "docs\a.txt", "old\a.txt")
            Dim intColumns As Integer
            Dim bolFix As Boolean
            objDriver.On("FrmVerifyLink", Sub(f)
                                              intColumns = CType(f, FrmVerifyLink).lvw_Result.Columns.Count
                                              bolFix = CType(f, FrmVerifyLink).btn_LinkFix.Visible
                                              CType(f, FrmVerifyLink).btn_Close.PerformClick()
                                          End Sub)
            objMain.menuItem_Link_Verify.PerformClick()
            Assert.Equal({3, 0}, {intColumns, If(bolFix, 1, 0)})

            Base(objMain).SetFilePathMappingCondition(Mapping("\old\", "\docs\"))
            Pick(objMain.lvw_List, 0)
            objDriver.On("FrmCallee", Answer("btnYes"))
            objMain.menuItem_Link_DelLink.PerformClick()
            objDriver.On("FrmVerifyLink", Sub(f) CType(f, FrmVerifyLink).btn_LinkFix.PerformClick()).On("FrmCallee", Answer("btnNo"))
            objDriver.On("FrmVerifyLink", Sub(f) CType(f, FrmVerifyLink).btn_Close.PerformClick())
            objMain.menuItem_Link_Verify.PerformClick()
            Assert.Equal("Would you like to save change(s) in SourceLink?", lstSaid.Last())
            Assert.Equal({"C|2|docs\a.txt", "E|2|old\a.txt"}, Stored("InvoiceRet", "1A-1"))
            ' Slot 2, after the "E" slot, keeps its old value unread.
            objDriver.On("FrmVerifyLink", Sub(f) CType(f, FrmVerifyLink).btn_LinkFix.PerformClick()).On("FrmCallee", Answer("btnYes")).On("FrmSmallNotice", Answer("btn_OK"))
            objDriver.On("FrmVerifyLink", Sub(f) CType(f, FrmVerifyLink).btn_Close.PerformClick())
            objMain.menuItem_Link_Verify.PerformClick()
            Assert.Equal({"E|2|docs\a.txt", "E|2|old\a.txt"}, Stored("InvoiceRet", "1A-1"))
            AddInHost.CloseForms()
            Assert.Equal(0, objDriver.Pending)
        End Using
    End Sub

    ' ReLink: an empty From and a From ending in "\" without a To ending in it are refused; No to the
    ' question relinks nothing; a record gone from QuickBooks since the search stops it before any write.
    <Fact>
    Public Sub ReLink_RefusesBadRules_AndWritesNothingOnNoOrForARecordGoneSinceTheSearch()
        Using objDriver As New DialogDriver
            Dim objAddIn As Callback = NewAddIn()
            Links("InvoiceRet", "1A-2", "old\b.txt")
            Dim strBefore As String = ""
            Dim objReLink As FrmReLink = Nothing
            objDriver.On("FrmReLink", Sub(f)
                                          objReLink = CType(f, FrmReLink)
                                          objReLink.btn_PathMapping_Apply.PerformClick()
                                      End Sub).On("FrmSmallNotice", Answer("btn_OK"))
            objDriver.On("FrmReLink", Sub(f)
                                          objReLink.tbx_ChangeFrom.Text = "\old\"
                                          objReLink.tbx_ChangeTo.Text = "\docs"
                                          objReLink.btn_PathMapping_Apply.PerformClick()
                                      End Sub).On("FrmNotice", Answer("btn_OK"))
            objDriver.On("FrmReLink", Sub(f)
                                          objReLink.tbx_ChangeTo.Text = "\docs\"
                                          objReLink.btn_PathMapping_Apply.PerformClick()
                                          objReLink.btn_Search_Search.PerformClick()
                                          strBefore = File.ReadAllText(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
                                          objReLink.btn_Perform.PerformClick()
                                      End Sub).On("FrmTxnListSearchForReLink", AddressOf SearchInvoicesOf2005).On("FrmCallee", Answer("btnNo"))
            Dim bolUnchanged As Boolean
            objDriver.On("FrmReLink", Sub(f)
                                          bolUnchanged = strBefore = File.ReadAllText(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
                                          Dim objCompany As XElement = XElement.Load(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
                                          objCompany.Elements("InvoiceRet").First().Remove()
                                          objCompany.Save(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
                                          objReLink.btn_Perform.PerformClick()
                                          objReLink.btn_Close.PerformClick()
                                      End Sub).On("FrmCallee", Answer("btnYes")).On("FrmNotice", Answer("btn_OK"))
            Open(objAddIn, Txn("1A-2")).menuItem_Option_ReLink.PerformClick()
            Assert.Equal({"Invalid entry. Please try again.", "Invalid entry:" & vbCrLf & "If 'Change From' has '\' at the end, 'Change To' should have it at the end, too."}, lstSaid.Take(2))
            Assert.Equal("This record is not found in QuickBooks." & vbCrLf & "Please check if this record has been deleted in QuickBooks.", lstSaid.Last())
            Assert.True(bolUnchanged)
            Assert.Equal({"E|1|old\b.txt"}, Stored("InvoiceRet", "1A-2"))
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' Mapping window: a From ending in "\" needs a To ending in it, an empty From adds nothing, Cancel drops
    ' what Apply did not save. The mapping file read back keeps only whole rules, up to its EOF item.
    <Fact>
    Public Sub FilePathMapping_BadRulesRefused_CancelKeepsWhatApplySaved_FileKeepsWholeRules()
        Using objDriver As New DialogDriver
            Dim objAddIn As Callback = NewAddIn()
            objDriver.On("FrmFilePathMapping", Sub(f)
                                                   Dim objMapping As FrmFilePathMapping = CType(f, FrmFilePathMapping)
                                                   AddRule(objMapping, "\a\|b")
                                               End Sub).On("FrmNotice", Answer("btn_OK"))
            objDriver.On("FrmFilePathMapping", Sub(f)
                                                   Dim objMapping As FrmFilePathMapping = CType(f, FrmFilePathMapping)
                                                   AddRule(objMapping, "|x")
                                                   AddRule(objMapping, "\old\|\docs\")
                                                   objMapping.btn_Apply.PerformClick()
                                                   lstSaid.Add(objMapping.lvw_Condition.Items.Count & " " & objMapping.btn_Apply.Enabled)
                                                   AddRule(objMapping, "\x\|\y\")
                                                   objMapping.btn_Cancel.PerformClick()
                                               End Sub)
            Open(objAddIn, Txn("1A-1")).menuItem_Option_FilePathMapping.PerformClick()
            Assert.Equal({"Invalid entry:" & vbCrLf & "If 'Change From' has '\' at the end, 'Change To' should have it at the end, too.", "1 False"}, lstSaid)
            Assert.Equal("CDTN:From:\old\|To:\docs\*EOF" & vbCrLf, MappingFile())

            Encryption.EncryptFile("CDTN:From:\p\*CDTN:To:\q\*CDTN:To:\y\|From:\x\*CDTN:From:\old\|To:\docs\|From:\z\*EOF*CDTN:From:\a\|To:\b\*", MappingFile(True), Callback.STR_SKEY)
            AddInHost.CloseForms()
            Dim objMain As FrmMainWindow = Open(AddInHost.PastTheGate(New Callback), Txn("1A-1"))
            Assert.Equal("Index 0. ReplaceFrom: \x\, ReplaceTo: \y\" & vbCrLf, Base(objMain).GetFilePathMappingCondition().GetDetailInfo())
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' Show in QuickBooks: a record deleted in QuickBooks gives the not-found notice; items in QuickBooks 2004
    ' mode can't be shown, and nothing is asked of QuickBooks.
    <Fact>
    Public Sub ShowInQuickBooks_DeletedRecordOrAnItemIn2004Mode_GiveTheNotice()
        Using objDriver As New DialogDriver
            Dim objMain As FrmMainWindow = Open(NewAddIn(), List("Vendor", "80000011-1"))
            Dim objCompany As XElement = XElement.Load(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
            objCompany.Elements("VendorRet").Last().Remove()
            objCompany.Save(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
            objDriver.On("FrmNotice", Answer("btn_OK"))
            objMain.menuItem_File_ShowInQB.PerformClick()
            AddInHost.CloseForms()

            SetKey("Subscription Mode", "QuickBooks2004Mode")
            objMain = Open(AddInHost.PastTheGate(New Callback), List("ItemService", "80000050-1"))
            objDriver.On("FrmNotice", Answer("btn_OK"))
            objMain.menuItem_File_ShowInQB.PerformClick()
            Assert.Equal({"This record is not found in QuickBooks." & vbNewLine & "Please check if this record has been deleted in QuickBooks.",
                          "SourceLink does not support Item View under QuickBooks 2004 mode."}, lstSaid)
            Assert.Empty(DisplayRequests())
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' Open item: a folder link goes to the desktop's opener too, a missing folder gives its notice; the
    ' properties of a file missing where stored but found after the mapping say so.
    <Fact>
    Public Sub OpenItem_FoldersAndMappedFiles()
        Using objDriver As New DialogDriver
            Dim strOpened As String = TestHost.UseStubLog("xdg-open", "XDG_OPEN_LOG")
            Dim objMain As FrmMainWindow = Open(NewAddIn(), Txn("1A-1"), "docs\", "old\", "old\a.txt")
            Base(objMain).SetFilePathMappingCondition(Mapping("\old\a", "\docs\a"))
            Pick(objMain.lvw_List, 0)
            objMain.MenuItem_Context_OpenItem.PerformClick()
            Assert.Equal(strDocs & "/", TestHost.WaitForLine(strOpened))
            Pick(objMain.lvw_List, 1)
            objDriver.On("FrmNotice", Answer("btn_OK"))
            objMain.MenuItem_Context_OpenItem.PerformClick()
            Pick(objMain.lvw_List, 2)
            objDriver.On("FrmItemProperties", Sub(f)
                                                  Dim objProperties As FrmItemProperties = CType(f, FrmItemProperties)
                                                  lstSaid.AddRange({objProperties.lbl_PathValidation.Text, objProperties.lbl_AfterPathMappingValidation.Text})
                                                  objProperties.btn_Close.PerformClick()
                                              End Sub)
            objMain.MenuItem_Context_Properties.PerformClick()
            Assert.Equal({vbCrLf & "Unable to open this item" & vbCrLf & "This folder does not exist.", "(Invalid file path)", "(Validated)"}, lstSaid)
            Assert.Equal(0, objDriver.Pending)
            AddInHost.CloseForms()
        End Using
    End Sub

    ' With unsaved changes, Previous asks to discard them, Revert to revert them and a new entry to clear the
    ' window: Cancel / No to each keeps the record and the changed list.
    <Fact>
    Public Sub PreviousRevertAndNewEntry_WithUnsavedChanges_AskAndKeepThemOnCancel()
        Using objDriver As New DialogDriver
            Dim objAddIn As Callback = NewAddIn()
            Open(objAddIn, List("Customer", "80000001-1"))
            Dim objMain As FrmMainWindow = Open(objAddIn, Txn("1A-1"), "docs\a.txt", "old\a.txt")
            Pick(objMain.lvw_List, 0)
            objDriver.On("FrmCallee", Answer("btnYes"))
            objMain.menuItem_Link_DelLink.PerformClick()
            objDriver.On("FrmCallee", Answer("btnNo")).On("FrmCallee", Answer("btnNo")).On("FrmCallee", Answer("btnNo"))
            objMain.btnPrev.PerformClick()
            objMain.btnRefresh.PerformClick()
            objMain.menuItem_File_New_WithQBRecord.PerformClick()
            Assert.Equal({"Would you like to discard change(s) in SourceLink?", "Would you like to revert linked file(s) in SourceLink?", "Would you like to clear SourceLink?"}, lstSaid.Skip(1))
            Assert.Equal({"1A-1", "1"}, {Base(objMain).GetQBRecordItem().GetListTxnID(), Base(objMain).GetListofLinkedFile().GetNumberofFiles().ToString()})
            objDriver.On("FrmCallee", Answer("btnNo"))
            AddInHost.CloseForms()
            Assert.Equal(0, objDriver.Pending)
        End Using
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>A Callback past the licence gate on a fresh company copy, with the given installation path and a
    ''' folder docs\ holding a.txt.</summary>
    Private Function NewAddIn(Optional ByVal strInstall As String = Nothing) As Callback
        AddInHost.UseSubscribedQuickBooks()
        If strInstall IsNot Nothing Then SetKey("Installation Path", strInstall)
        strDocs = Directory.CreateDirectory(Path.Combine(AddInHost.CompanyFolder(), "docs")).FullName
        File.WriteAllText(Path.Combine(strDocs, "a.txt"), "a")
        Return AddInHost.PastTheGate(New Callback)
    End Function

    ''' <summary>Sets (or, with Nothing, removes) a value under the add-in's key in HKLM, spelled as the add-in
    ''' spells it (see AddInHost.UseSubscribedQuickBooks).</summary>
    Private Shared Sub SetKey(ByVal strName As String, ByVal strValue As String)
        Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\\Personable\\SourceLink")
            If strValue Is Nothing Then objKey.DeleteValue(strName, False) Else objKey.SetValue(strName, strValue)
        End Using
    End Sub

    ''' <summary>Stores the links (paths under the company folder) on the record as the add-in stores them, then
    ''' has the add-in open the record through the host's Linked2005 event; returns the main window.</summary>
    Private Function Open(ByVal objAddIn As Callback, ByVal strWindow As String, ByVal ParamArray strLinks() As String) As FrmMainWindow
        Dim objRecord As XElement = XElement.Parse(strWindow).Descendants().First(Function(e) e.Name.LocalName.EndsWith("ID") AndAlso Not e.HasElements)
        If strLinks.Length > 0 Then Links(If(objRecord.Name = "TxnID", "InvoiceRet", "CustomerRet"), objRecord.Value, strLinks)
        objAddIn.inform(AddInHost.MenuEvent("Linked2005", strWindow))
        Return CType(DialogDriver.FindForm("FrmMainWindow"), FrmMainWindow)
    End Function

    Private Sub Links(ByVal strRet As String, ByVal strID As String, ByVal ParamArray strLinks() As String)
        Dim strFile As String = Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
        Dim objCompany As XElement = XElement.Load(strFile)
        Dim objRecord As XElement = objCompany.Elements(strRet).First(Function(r) r.Elements().First().Value = strID)
        For i As Integer = 0 To strLinks.Length - 1
            objRecord.Add(New XElement("DataExtRet", New XElement("OwnerID", FrmSLBase.STR_GUID), New XElement("DataExtName", "LinkedFile" & (i + 1).ToString("00")),
                          New XElement("DataExtType", "STR255TYPE"), New XElement("DataExtValue", If(i = strLinks.Length - 1, "E", "C") & "|" & strLinks.Length & "|" & Folder() & strLinks(i))))
        Next
        objCompany.Save(strFile)
    End Sub

    ''' <summary>The company folder as the add-in's paths name it (Windows form, MONO_IOMAP maps it).</summary>
    Private Shared Function Folder() As String
        Return AddInHost.CompanyFolder().Replace("/", "\") & "\"
    End Function

    ''' <summary>The record's stored link values, the company folder left out.</summary>
    Private Shared Function Stored(ByVal strRet As String, ByVal strID As String) As String()
        Return XElement.Load(Environment.GetEnvironmentVariable("QB_COMPANY_FILE")).Elements(strRet).First(Function(r) r.Elements().First().Value = strID) _
            .Elements("DataExtRet").Where(Function(x) x.Element("DataExtName").Value.StartsWith("LinkedFile")).Select(Function(x) x.Element("DataExtValue").Value.Replace(Folder(), "")).ToArray()
    End Function

    Private Shared Function DisplayRequests() As String()
        Return XElement.Load(Environment.GetEnvironmentVariable("QB_COMPANY_FILE")).Elements().Where(Function(x) x.Name.LocalName.EndsWith("DisplayModRq")) _
            .Select(Function(x) x.Name.LocalName & ":" & String.Concat(x.Elements().Select(Function(e) e.Value))).ToArray()
    End Function

    ''' <summary>A list view's rows that hold something: their cells joined by "|", the company folder left out.</summary>
    Private Shared Function Rows(ByVal lvwList As ListView) As String()
        Return lvwList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)).Replace(Folder(), "")).ToArray()
    End Function

    Private Shared Function Txn(ByVal strTxnID As String) As String
        Return "<CurrentWindow><TxnTypeID><TxnType>Invoice</TxnType><TxnID>" & strTxnID & "</TxnID></TxnTypeID></CurrentWindow>"
    End Function

    Private Shared Function List(ByVal strType As String, ByVal strListID As String) As String
        Return "<CurrentWindow><ListTypeID><ListType>" & strType & "</ListType><ListID>" & strListID & "</ListID></ListTypeID></CurrentWindow>"
    End Function

    Private Shared Function Base(ByVal objMain As FrmMainWindow) As FrmSLBase
        Return CType(objMain.Owner, FrmSLBase)
    End Function

    Private Shared Function Mapping(ByVal strFrom As String, ByVal strTo As String) As FilePathMappingCondition
        Mapping = New FilePathMappingCondition
        Mapping.AddFilePathMappingCondition(strFrom, strTo)
    End Function

    ''' <summary>The decrypted mapping file of the open company file (or its name).</summary>
    Private Shared Function MappingFile(Optional ByVal bolName As Boolean = False) As String
        Dim strFile As String = Directory.GetFiles(Callback.strNewMyNotePath, "*.dat").Single()
        If bolName Then Return strFile
        Dim strContent As String = ""
        Encryption.DecryptFile(strFile, strContent, Callback.STR_SKEY)
        Return strContent
    End Function

    ''' <summary>Records the form's message (a notice's label, a question's text), then clicks its button.</summary>
    Private Function Answer(ByVal strButton As String) As Action(Of Form)
        Return Sub(f)
                   lstSaid.Add(If(DialogDriver.FindControl(f, "Label"), DialogDriver.FindControl(f, "lblMsg")).Text)
                   CType(DialogDriver.FindControl(f, strButton), Button).PerformClick()
               End Sub
    End Function

    Private Shared Sub Pick(ByVal lvwList As ListView, ByVal intRow As Integer)
        lvwList.SelectedItems.Clear()
        lvwList.Items(intRow).Selected = True
    End Sub

    ''' <summary>Types "from|to" into the mapping window and clicks Add (Edit with a row selected).</summary>
    Private Shared Sub AddRule(ByVal objMapping As FrmFilePathMapping, ByVal strRule As String)
        objMapping.tbx_From.Text = strRule.Split("|"c)(0)
        objMapping.tbx_To.Text = strRule.Split("|"c)(1)
        objMapping.btn_Add.PerformClick()
    End Sub

    ''' <summary>In the ReLink search window: the invoices dated 2005, then OK.</summary>
    Private Shared Sub SearchInvoicesOf2005(ByVal f As Form)
        Dim objSearch As FrmTxnListSearchForReLink = CType(f, FrmTxnListSearchForReLink)
        objSearch.cbx_QBRecord.SelectedItem = QBWorkHelper.QBRecordType.Invoice
        objSearch.cbx_TxnRefDate.Checked = True
        objSearch.rbt_TxnRange.Checked = True
        objSearch.dte_TxnDateFrom.Value = New Date(2005, 1, 1)
        objSearch.dte_TxnDateTo.Value = New Date(2005, 12, 31)
        objSearch.btn_TxnSearch.PerformClick()
        objSearch.btn_Select.PerformClick()
    End Sub

#End Region

End Class
