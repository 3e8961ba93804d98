Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Linq
Imports ElneDor
Imports Xunit

' ElneDor from the host's menu events, behind the licence gate: quick search (E3, Linked2004), settings
' (E6, Config) and the TurboFolder viewer (E7, TFViewer), on a fresh copy of the sample company file.
Public Class SearchConfigViewerTests
    Implements IDisposable

    Private ReadOnly objDriver As New DialogDriver
    Private ReadOnly lstSaid As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        AddInHost.CloseForms()
        objDriver.Dispose()
        Assert.Equal(0, objDriver.Pending)
    End Sub

#Region "E3 quick search"

    ' E3: Linked2004 opens the quick search over the main window; invoice 1001, found by its number and
    ' selected, opens in the main window with the file linked to it in the company file.
    <Fact>
    Public Sub QuickSearch_FindsAnInvoiceByNumber_AndOpensItWithItsLinks()
        Dim objAddIn As Callback = AddInHost.NewAddInPastTheGate()
        Dim strScan As String = Path.Combine(AddInHost.CompanyFolder(), "scan.pdf")
        File.WriteAllText(strScan, "%PDF")
        Dim objCompany As XElement = XElement.Load(CompanyFile())
        objCompany.Elements("InvoiceRet").First().Add(New XElement("DataExtRet", New XElement("OwnerID", Callback.STR_GUID),
            New XElement("DataExtName", "LinkedFile01"), New XElement("DataExtType", "STR255TYPE"), New XElement("DataExtValue", "E|1|" & Win(strScan))))
        objCompany.Save(CompanyFile())
        objDriver.On("FrmQuickSearch", Sub(f)
                                           Dim frm As FrmQuickSearch = CType(f, FrmQuickSearch)
                                           frm.cbx_Record.SelectedItem = "Invoice"
                                           frm.tbx_RefNumber.Text = "1001"
                                           frm.btn_Search.PerformClick()
                                           frm.lbx_Result.SelectedIndex = 0
                                           frm.btn_Select.PerformClick()
                                       End Sub)
        objAddIn.inform(AddInHost.MenuEvent("Linked2004"))

        Dim frmMain As FrmMainWindow = Application.OpenForms.OfType(Of FrmMainWindow)().Single()
        Assert.Equal("Abercrombie, Kristy:Family Room", CType(frmMain.Owner, FrmSLBase).GetQBRecordItem().GetEntityName())
        Assert.Equal("scan.pdf", frmMain.lvw_List.Items(0).SubItems(1).Text)
    End Sub

    ' A name search lists every record whose name starts with the text; checks, which have no number
    ' search, are searched by date; an empty or space-led number and a number not found give the code's
    ' notices and leave Select off (a refused number leaves the last results listed).
    <Fact>
    Public Sub QuickSearch_SearchesByNameOrDate_AndSaysWhatItCannotFind()
        Dim lstFound As New List(Of String)
        objDriver.On("FrmQuickSearch", Sub(f)
                                           Dim frm As FrmQuickSearch = CType(f, FrmQuickSearch)
                                           frm.cbx_Record.SelectedItem = "Customer"
                                           frm.tbx_RefNumber.Text = "ab"
                                           frm.btn_Search.PerformClick()
                                           lstFound.AddRange(Texts(frm.lbx_Result.Items, "ToString"))
                                           frm.cbx_Record.SelectedItem = "Check"
                                           lstFound.Add(frm.rbn_RefNumber.Enabled & " " & frm.rbn_TxnDate.Checked)
                                           frm.dtp_TxnDate.Value = #3/15/2005#
                                           frm.btn_Search.PerformClick()
                                           lstFound.AddRange(Texts(frm.lbx_Result.Items, "ToString"))
                                           frm.cbx_Record.SelectedItem = "Invoice"
                                           For Each strNumber As String In {"", " 1001", "9999"}
                                               frm.tbx_RefNumber.Text = strNumber
                                               frm.btn_Search.PerformClick()
                                               lstFound.Add(frm.lbx_Result.Items.Count & " " & frm.btn_Select.Enabled)
                                           Next
                                           frm.btn_Close.PerformClick()
                                       End Sub)
        For i As Integer = 1 To 3
            objDriver.On("FrmSmallNotice", Say("btn_OK"))
        Next
        AddInHost.NewAddInPastTheGate().inform(AddInHost.MenuEvent("Linked2004"))

        Assert.Equal({"Customer: Abercrombie, Kristy", "Customer: Abercrombie, Kristy:Family Room", "False True",
                      "Check: Owner Draw - $1000.00 - 03/15/2005", "1 False", "1 False", "0 False"}, lstFound)
        Assert.Equal({"Invalid input in Ref Number.", "Invalid input in Ref Number.", "No match found in QuickBooks."}, lstSaid)
    End Sub

#End Region

#Region "E6 settings"

    ' E6: Config opens the settings; the prompts, the scanner picked through FrmScannerSelection,
    ' TurboFolder (its missing location made on Yes), after-link and scan options are checked and saved
    ' on OK: the scanner in the registry, the rest in the settings file, TurboFolder's folders and the
    ' company's custom fields. The add-in started again shows them all in a reopened form.
    <Fact>
    Public Sub Config_SavesEachTabsSettings_AndAReopenedFormShowsThem()
        Dim objAddIn As Callback = AddInHost.NewAddInPastTheGate()
        Dim strRoot As String = Path.Combine(AddInHost.CompanyFolder(), "TF")
        objDriver.On("FrmConfiguration", Sub(f)
                                             Dim frm As FrmConfiguration = CType(f, FrmConfiguration)
                                             frm.rbn_ListDetail.Checked = True
                                             frm.rbn_VendorNo.Checked = True
                                             frm.rbn_TxnNo.Checked = True
                                             frm.btn_SelectSource.PerformClick()
                                             frm.cbx_AutomationSettingTurboFolder.Checked = True
                                             frm.tbx_AutomationSettingRootOfTurboFolder.Text = Win(strRoot)
                                             frm.rbn_AfterLinkActionCopyTo.Checked = True
                                             frm.cbb_AutoNameFileType.SelectedItem = "JPG"
                                             frm.btn_OK.PerformClick()
                                         End Sub)
        objDriver.Click("FrmScannerSelection", "btn_OK").On("FrmCallee", Say("btnYes"))
        objAddIn.inform(AddInHost.MenuEvent("Config"))

        Assert.Equal({"The TurboFolder location does not exist. Would you like to create a new folder?"}, lstSaid)
        ' The key as the add-in names it ("\\" in VB): .NET takes it for Software\Personable\SourceLink, Mono for a key of its own.
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Personable\\SourceLink")
            Assert.Equal("Stand-in Flatbed Scanner", objKey.GetValue("Scanner Name"))
        End Using
        Assert.Equal(7, Directory.GetDirectories(Path.Combine(strRoot, "company.xml")).Length)
        Assert.Equal(Win(strRoot) & "\", CompanyField("RootOfTurboFolder"))
        Assert.Equal("True", CompanyField("TurboFolderHistory"))

        Dim strShown As String = Nothing
        objDriver.On("FrmConfiguration", Sub(f)
                                             Dim frm As FrmConfiguration = CType(f, FrmConfiguration)
                                             strShown = String.Join(" ", frm.rbn_ListDetail.Checked, frm.rbn_VendorNo.Checked, frm.rbn_TxnNo.Checked,
                                                                    frm.lbl_ScannerName.Text, frm.cbx_AutomationSettingTurboFolder.Checked, frm.tbx_AutomationSettingRootOfTurboFolder.Text,
                                                                    frm.rbn_AfterLinkActionCopyTo.Checked, frm.cbb_AutoNameFileType.Text)
                                             frm.btn_Cancel.PerformClick()
                                         End Sub)
        AddInHost.PastTheGate(New Callback).inform(AddInHost.MenuEvent("Config"))
        Assert.Equal("True True True Scanner: Stand-in Flatbed Scanner True " & Win(strRoot) & "\ True JPG", strShown)
    End Sub

    ' A new TurboFolder goes through FrmTFRecreationConfirmation and FrmNewTurboFolder: the current
    ' location is refused; another one gets the folders at once, becomes the company's RootOfTurboFolder
    ' and shows in the form.
    <Fact>
    Public Sub Config_NewTurboFolder_IsMadeElsewhereButNotWhereTheCurrentOneIs()
        Dim objAddIn As Callback = AddInHost.NewAddInPastTheGate()
        Dim strOld As String = Win(Path.GetDirectoryName(TurnOnTurboFolder(objAddIn))) & "\"
        Dim strNew As String = Path.Combine(AddInHost.CompanyFolder(), "TF2")
        Dim strShown As String = Nothing
        objDriver.On("FrmConfiguration", Sub(f)
                                             Dim frm As FrmConfiguration = CType(f, FrmConfiguration)
                                             frm.TabControl_Config.SelectedTab = frm.TabPage_Advanced
                                             frm.btn_AutomationSettingTurboFolderRecreate.PerformClick()
                                             frm.btn_AutomationSettingTurboFolderRecreate.PerformClick()
                                             strShown = frm.tbx_AutomationSettingRootOfTurboFolder.Text
                                             frm.btn_Cancel.PerformClick()
                                         End Sub)
        For Each strRoot As String In {strOld, Win(strNew)}
            objDriver.Click("FrmTFRecreationConfirmation", "btnYes").On("FrmNewTurboFolder", Sub(f)
                                                                                                CType(f, FrmNewTurboFolder).tbx_RootOfTurboFolder.Text = strRoot
                                                                                                CType(f, FrmNewTurboFolder).btn_OK.PerformClick()
                                                                                            End Sub)
            If strRoot = strOld Then objDriver.On("FrmNotice", Say("btn_OK"))
        Next
        objAddIn.inform(AddInHost.MenuEvent("Config"))

        Assert.Equal({"The TurboFolder location does not exist. Would you like to create a new folder?",
                      "Unable to create a new TurboFolder at the same location where the current TurboFolder is located."}, lstSaid)
        Assert.Equal(7, Directory.GetDirectories(Path.Combine(strNew, "company.xml")).Length)
        Assert.Equal(Win(strNew) & "\", CompanyField("RootOfTurboFolder"))
        Assert.Equal(Win(strNew) & "\", strShown)
    End Sub

    ' OK and Apply check before they save and keep the form open with the code's message: TurboFolder on
    ' with no location, or with one the user won't have made; Move/Copy on with no location; a 'Files To
    ' Be Processed' folder the user won't have made. A third name part after a blank second one is
    ' refused and set back to Blank, for after-link and TurboScan names alike.
    <Fact>
    Public Sub Config_InvalidSettings_GiveTheCodesMessages()
        Dim objAddIn As Callback = AddInHost.NewAddInPastTheGate()
        Dim strMissing As String = Win(Path.Combine(AddInHost.CompanyFolder(), "Missing"))
        Dim strNames As String = Nothing
        objDriver.On("FrmConfiguration", Sub(f)
                                             Dim frm As FrmConfiguration = CType(f, FrmConfiguration)
                                             frm.cbx_AutomationSettingTurboFolder.Checked = True
                                             frm.btn_OK.PerformClick()
                                             frm.tbx_AutomationSettingRootOfTurboFolder.Text = strMissing
                                             frm.btn_OK.PerformClick()
                                             frm.cbx_AutomationSettingTurboFolder.Checked = False
                                             frm.cbx_AfterLinkEnable.Checked = True
                                             frm.btn_Apply.PerformClick()
                                             frm.cbx_AfterLinkEnable.Checked = False
                                             frm.tbx_ToBeLinkedFromLocation.Text = strMissing
                                             frm.btn_OK.PerformClick()
                                             For Each cbbName As ComboBox In {frm.cbb_AfterLinkMyOwnName2, frm.cbb_AfterLinkMyOwnName3, frm.cbb_TurboNameMyOwnName2, frm.cbb_TurboNameMyOwnName3}
                                                 cbbName.SelectedItem = If(cbbName.Name.EndsWith("2"), "Blank", "RefNum")
                                             Next
                                             strNames = frm.cbb_AfterLinkMyOwnName3.Text & " " & frm.cbb_TurboNameMyOwnName3.Text
                                             frm.btn_Cancel.PerformClick()
                                         End Sub)
        objDriver.On("SourceLink", Say("OK")).On("FrmCallee", Say("btnNo")).On("SourceLink", Say("OK")).On("SourceLink", Say("OK"))
        objDriver.On("FrmCallee", Say("btnNo")).On("SourceLink", Say("OK")).On("FrmNotice", Say("btn_OK")).On("FrmNotice", Say("btn_OK"))
        objAddIn.inform(AddInHost.MenuEvent("Config"))

        Dim strCreate As String = " location does not exist. Would you like to create a new folder?"
        Assert.Equal({"The TurboFolder location is not specified. Please specify a valid location.", "The TurboFolder" & strCreate,
                      "Failed to create a TurboFolder. Please specify a valid location.", "'Move/Copy To' location is not specified. Please specify a valid location.",
                      "'Files To Be Processed'" & strCreate, "Please specify a valid location for 'Files To Be Processed' location.",
                      "Invalid selection: Please select non-blank value on second box.", "Invalid selection: Please select non-blank value on second box."}, lstSaid)
        Assert.Equal("Blank Blank", strNames)
        Assert.False(Directory.Exists(strMissing))
    End Sub

#End Region

#Region "E7 TurboFolder viewer"

    ' E7: with TurboFolder on, TFViewer shows the company's record folders; a vendor's folder by the
    ' vendor's name from the company file, its bill by number with the bill's files and their icons. The
    ' folder of a vendor no longer in the company file goes to the Recycle Bin. A click on a column sorts
    ' by it, a second click the other way.
    <Fact>
    Public Sub TurboFolderViewer_ShowsTheRecordFoldersAndTheirFiles()
        Dim objAddIn As Callback = AddInHost.NewAddInPastTheGate()
        Dim strCompany As String = TurnOnTurboFolder(objAddIn)
        MakeFolder(strCompany, "Vendors/80000010-1/Vendor Bills/21-1", "b.pdf", "a.txt")
        MakeFolder(strCompany, "Vendors/80000099-1", "gone.txt")
        objAddIn.inform(AddInHost.MenuEvent("TFViewer"))

        Dim frmViewer As FrmTurboFolderViewer = Application.OpenForms.OfType(Of FrmTurboFolderViewer)().Last()
        Dim tvnCompany As TreeNode = frmViewer.tvw_Folder.Nodes(0)
        Assert.Equal("company.xml (Sample Garden Supply)", tvnCompany.Text)
        Assert.Equal({"Vendors", "Customers", "Employees", "Company", "Banking", "To Be Processed", "Recycle Bin"}, Texts(tvnCompany.Nodes))
        Dim tvnVendors As TreeNode = SelectNode(frmViewer, tvnCompany, "Vendors")
        Assert.Equal({"Stone Works"}, Texts(tvnVendors.Nodes))
        SelectNode(frmViewer, SelectNode(frmViewer, tvnCompany, "Recycle Bin"), "Vendor 80000099-1")
        Assert.Equal({"gone.txt"}, Texts(frmViewer.lvw_LinkedFile.Items))
        SelectNode(frmViewer, SelectNode(frmViewer, tvnVendors, "Stone Works"), "Vendor Bills")
        Dim lviBill As ListViewItem = frmViewer.lvw_QBRecord.Items.Cast(Of ListViewItem)().Single()
        Assert.Equal({"B-881", "$900.00", "No"}, {lviBill.SubItems(0).Text, lviBill.SubItems(2).Text, lviBill.SubItems(3).Text})
        frmViewer.lvw_QBRecord.Items(0).Selected = True
        Assert.Equal(2, frmViewer.lvw_LinkedFile.SmallImageList.Images.Count)
        Assert.Equal({0, 1}, frmViewer.lvw_LinkedFile.Items.Cast(Of ListViewItem)().Select(Function(i) i.ImageIndex).OrderBy(Function(i) i))
        ClickColumn(frmViewer.lvw_LinkedFile, 0)
        Assert.Equal({"a.txt", "b.pdf"}, Texts(frmViewer.lvw_LinkedFile.Items))
        ClickColumn(frmViewer.lvw_LinkedFile, 0)
        Assert.Equal({"b.pdf", "a.txt"}, Texts(frmViewer.lvw_LinkedFile.Items))
    End Sub

    ' The filters narrow a refreshed record list (amount, paid); a bill folder whose bill is gone empties
    ' into the Recycle Bin; records sort by a column's kind (amounts as numbers). In To Be Processed a file
    ' is copied and moved out through the save dialog and deleted on Yes.
    <Fact>
    Public Sub TurboFolderViewer_Filters_RecyclesGoneRecords_AndCopiesMovesDeletesFiles()
        Dim objAddIn As Callback = AddInHost.NewAddInPastTheGate()
        Dim strCompany As String = TurnOnTurboFolder(objAddIn)
        MakeFolder(strCompany, "Vendors/80000010-1/Vendor Bills/21-1", "bill.pdf")
        MakeFolder(strCompany, "Vendors/80000010-1/Vendor Bills/99-1", "old.pdf")
        MakeFolder(strCompany, "Company/Chart of Accounts/80000040-1")
        MakeFolder(strCompany, "Company/Chart of Accounts/80000041-1")
        MakeFolder(strCompany, "To Be Processed", "in.txt")
        objAddIn.inform(AddInHost.MenuEvent("TFViewer"))

        Dim frmViewer As FrmTurboFolderViewer = Application.OpenForms.OfType(Of FrmTurboFolderViewer)().Last()
        Dim tvnCompany As TreeNode = frmViewer.tvw_Folder.Nodes(0)
        SelectNode(frmViewer, SelectNode(frmViewer, SelectNode(frmViewer, tvnCompany, "Vendors"), "Stone Works"), "Vendor Bills")
        Dim lstRows As New List(Of Integer) From {frmViewer.lvw_QBRecord.Items.Count}
        frmViewer.cbx_Filter_Amount.Checked = True
        For Each strFilter As String In {"> 1000", "> 500", "<= 900", "< 900"}
            frmViewer.cbb_Filter_AmountComp.SelectedItem = strFilter.Split(" "c)(0)
            frmViewer.tbx_Filter_Amount.Text = strFilter.Split(" "c)(1)
            frmViewer.btn_Refresh.PerformClick()
            lstRows.Add(frmViewer.lvw_QBRecord.Items.Count)
        Next
        frmViewer.cbx_Filter_Amount.Checked = False
        frmViewer.cbx_Filter_IsPaid.Checked = True
        frmViewer.btn_Refresh.PerformClick()
        lstRows.Add(frmViewer.lvw_QBRecord.Items.Count)
        Assert.Equal({1, 0, 1, 1, 0, 0}, lstRows)
        Assert.True(File.Exists(Path.Combine(strCompany, "Recycle Bin", "old.pdf")))
        Assert.False(Directory.Exists(Path.Combine(strCompany, "Vendors", "80000010-1", "Vendor Bills", "99-1")))

        frmViewer.btn_Clear.PerformClick()
        SelectNode(frmViewer, SelectNode(frmViewer, tvnCompany, "Company"), "Chart of Accounts")
        ClickColumn(frmViewer.lvw_QBRecord, 2)
        Assert.Equal({"Visa", "Checking"}, Texts(frmViewer.lvw_QBRecord.Items))
        ClickColumn(frmViewer.lvw_QBRecord, 2)
        Assert.Equal({"Checking", "Visa"}, Texts(frmViewer.lvw_QBRecord.Items))
        ' An account without a balance reads N/A, which sorts before every amount, with no message.
        Dim xmlCompany As XElement = XElement.Load(CompanyFile())
        xmlCompany.Descendants("AccountRet").First(Function(x) x.Element("Name").Value = "Checking").Element("Balance").Remove()
        xmlCompany.Save(CompanyFile())
        frmViewer.cbx_Filter_IsPaid.Checked = True
        frmViewer.cbx_Filter_IsPaid.Checked = False
        frmViewer.btn_Refresh.PerformClick()
        ClickColumn(frmViewer.lvw_QBRecord, 2)
        ClickColumn(frmViewer.lvw_QBRecord, 2)
        Assert.Equal({"Visa", "Checking"}, Texts(frmViewer.lvw_QBRecord.Items))

        SelectNode(frmViewer, tvnCompany, "To Be Processed")
        Dim strIn As String = Path.Combine(strCompany, "To Be Processed", "in.txt")
        For Each strTo As String In {"copied.txt", "moved.txt"}
            Dim strPath As String = Win(Path.Combine(AddInHost.CompanyFolder(), strTo))
            objDriver.On("Save As", Sub(f)
                                        f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "in.txt").Text = strPath
                                        f.Controls.OfType(Of Button)().First(Function(c) c.Text = "Save").PerformClick()
                                    End Sub)
            frmViewer.lvw_LinkedFile.Items(0).Selected = True
            If strTo = "copied.txt" Then frmViewer.MenuItem_LinkedFiles_CopyTo.PerformClick() Else frmViewer.MenuItem_LinkedFiles_MoveTo.PerformClick()
            Assert.True(File.Exists(Path.Combine(AddInHost.CompanyFolder(), strTo)))
            Assert.Equal(strTo = "copied.txt", File.Exists(strIn))
        Next
        File.WriteAllText(strIn, "x")
        SelectNode(frmViewer, tvnCompany, "Recycle Bin")
        SelectNode(frmViewer, tvnCompany, "To Be Processed")
        frmViewer.lvw_LinkedFile.Items(0).Selected = True
        objDriver.On("SourceLink", Say("Yes"))
        frmViewer.MenuItem_LinkedFiles_Delete.PerformClick()
        Assert.False(File.Exists(strIn))
        Assert.Equal(0, frmViewer.lvw_LinkedFile.Items.Count)
        Assert.Equal("Do you want to delete this file?", lstSaid.Last())
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>A step that notes what a notice, question or message box says, then clicks strButton.</summary>
    Private Function Say(ByVal strButton As String) As Action(Of Form)
        Return Sub(f)
                   Dim objText As Control = If(DialogDriver.FindControl(f, "Label"), DialogDriver.FindControl(f, "lblMsg"))
                   lstSaid.Add(If(objText Is Nothing, DialogDriver.MessageText(f), objText.Text))
                   CType(DialogDriver.FindControl(f, strButton), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Turns TurboFolder on at TF in the company's folder through the Config window; returns the
    ''' company's TurboFolder.</summary>
    Private Function TurnOnTurboFolder(ByVal objAddIn As Callback) As String
        Dim strRoot As String = Path.Combine(AddInHost.CompanyFolder(), "TF")
        objDriver.On("FrmConfiguration", Sub(f)
                                             CType(f, FrmConfiguration).cbx_AutomationSettingTurboFolder.Checked = True
                                             CType(f, FrmConfiguration).tbx_AutomationSettingRootOfTurboFolder.Text = Win(strRoot)
                                             CType(f, FrmConfiguration).btn_OK.PerformClick()
                                         End Sub).On("FrmCallee", Say("btnYes"))
        objAddIn.inform(AddInHost.MenuEvent("Config"))
        Return Path.Combine(strRoot, "company.xml")
    End Function

    Private Shared Sub MakeFolder(ByVal strCompany As String, ByVal strFolder As String, ByVal ParamArray strFiles() As String)
        Dim strPath As String = Directory.CreateDirectory(Path.Combine(strCompany, strFolder)).FullName
        For Each strFile As String In strFiles
            File.WriteAllText(Path.Combine(strPath, strFile), strFile)
        Next
    End Sub

    Private Shared Function SelectNode(ByVal frmViewer As FrmTurboFolderViewer, ByVal tvnParent As TreeNode, ByVal strText As String) As TreeNode
        frmViewer.tvw_Folder.SelectedNode = tvnParent.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = strText)
        Return frmViewer.tvw_Folder.SelectedNode
    End Function

    ''' <summary>A click on a list's column header, as the list raises it.</summary>
    Private Shared Sub ClickColumn(ByVal lvwList As ListView, ByVal intColumn As Integer)
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lvwList, {New ColumnClickEventArgs(intColumn)})
    End Sub

    Private Shared Function Texts(ByVal objItems As IEnumerable, Optional ByVal strMember As String = "Text") As String()
        Return objItems.Cast(Of Object)().Select(Function(o) CStr(CallByName(o, strMember, If(strMember = "Text", CallType.Get, CallType.Method)))).ToArray()
    End Function

    Private Shared Function CompanyFile() As String
        Return Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
    End Function

    Private Shared Function CompanyField(ByVal strName As String) As String
        Return XElement.Load(CompanyFile()).Element("CompanyRet").Elements("DataExtRet").Single(Function(x) x.Element("DataExtName").Value = strName).Element("DataExtValue").Value
    End Function

    ''' <summary>A path as the add-in writes it (the events name files so; MONO_IOMAP maps it back).</summary>
    Private Shared Function Win(ByVal strPath As String) As String
        Return strPath.Replace("/", "\")
    End Function

#End Region

End Class
