Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Linq
Imports Xunit

' ElneDor, linking files to a QuickBooks record in the main window (E2, E4, E9-E12): the host's events
' handed to a Callback past the licence gate, the windows driven as a user drives them, against a fresh copy
' of the stand-in's sample company file.
Public Class LinkTests
    Implements IDisposable

    Private ReadOnly objDriver As New DialogDriver
    Private ReadOnly objAddIn As ElneDor.Callback = AddInHost.NewAddInPastTheGate()
    ''' <summary>The company file's folder as QuickBooks names it (a Windows path), where the tests' files lie.</summary>
    Private ReadOnly strFolder As String = Path.GetDirectoryName(AddInHost.CompanyFilePath().Replace("\", "/")).Replace("/", "\") & "\"
    ''' <summary>The message of each window the steps queued with Answer answered, in order.</summary>
    Private ReadOnly lstSaid As New List(Of String)

    Private Shared ReadOnly INVOICE As String = Window("Txn", "Invoice", "1A-1")

    ''' <summary>The main window opens as wide as the user left it (kept per user in the registry): wide
    ''' enough here for the names the tests show.</summary>
    Public Sub New()
        Config().SLMainWidth = 600
    End Sub

    ' E2: Linked2005 shows the record open in QuickBooks with its lines and its linked files, each with its
    ' icon (a missing file greyed), by its name also where the path is "/"-separated; a record without links
    ' shows an empty list, and no record the blank window.
    <Fact>
    Public Sub Linked2005_ShowsTheOpenRecordAndItsLinkedFiles()
        Files("a.pdf")
        Store("InvoiceRet", "C|2|" & strFolder.Replace("\", "/") & "a.pdf", "E|2|" & strFolder.Replace("\", "/") & "gone.doc")
        Assert.Equal({"Invoice", "Abercrombie, Kristy:Family Room", "Invoice #: 1001", "Date: 03/01/2005", "2/10", "a.pdf [icon]", "gone.doc [grey]"}, Shown(Open("Linked2005", INVOICE)))
        For Each strCase As String() In {({"List", "Customer", "80000001-1", "Abercrombie, Kristy"}), ({"List", "Vendor", "80000010-1", "Stone Works"}),
                                        ({"List", "ItemService", "80000050-1", "Design"}), ({"Txn", "Check", "24-1", "Owner Draw"})}
            Assert.Equal({strCase(1).Replace("Service", ""), strCase(3), "0/10"}, Shown(Open("Linked2005", Window(strCase(0), strCase(1), strCase(2)))).Where(Function(s, i) i < 2 OrElse i = 4))
        Next
        Assert.Equal({"New Record", "", "", "", "0/10"}, Shown(Open("Linked2005")))
        Assert.Equal(0, objDriver.Pending)
    End Sub

    ' E4: Company shows the company file as a record: its links are kept in the company's own custom
    ' fields, and the record is keyed by a hash of the company name.
    <Fact>
    Public Sub Company_LinksFilesToTheCompanyFile()
        Files("a.pdf")
        Dim objWindow As Form = Open("Company")
        Assert.Equal({"Company", "Sample Garden Supply", "", "", "0/10"}, Shown(objWindow))
        Assert.Equal("Sample Garden Supply".GetHashCode().ToString(), Record().GetListTxnID())
        AddFiles(objWindow, "a.pdf")
        Menu(objWindow, "Save and New")
        Assert.Equal({"LinkedFile01=E|1|a.pdf"}, Stored("CompanyRet"))
        Assert.Equal("a.pdf [icon]", Shown(Open("Company")).Last())
    End Sub

    ' E9: a data event asks, for each added or changed record whose kind the settings prompt for
    ' (transactions by default, lists not), whether to link files to it; Yes opens the record, No nothing.
    <Fact>
    Public Sub DataEvent_AsksToLinkFilesAndYesOpensTheRecord()
        Dim strEvent As String = File.ReadAllText(Path.Combine(TestHost.strRoot, "stubs", "QBFC5Lib", "samples", "event-data.xml"))
        strEvent = strEvent.Replace("C:\Company Files\Sample Garden Supply.QBW", AddInHost.CompanyFilePath())
        Answer("FrmQuestion", "btnNo")
        objAddIn.inform(strEvent)
        Assert.Null(DialogDriver.FindForm("FrmMainWindow"))
        Answer("FrmQuestion", "btnYes")
        objAddIn.inform(strEvent)
        Assert.Equal({"Would you like to add link(s) to this Invoice?", "Would you like to add link(s) to this Invoice?"}, lstSaid)
        Assert.Equal({"Invoice", "Baker's Pond", "Invoice #: 1002"}, Shown(DialogDriver.FindForm("FrmMainWindow")).Take(3))
    End Sub

    ' E10: several files picked at once are linked, a file already linked is refused, and a folder is linked.
    <Fact>
    Public Sub AddLinks_FilesAndAFolder()
        Files("a.pdf", "b.txt")
        Dim objWindow As Form = Open("Linked2005", INVOICE)
        AddFiles(objWindow, "a.pdf", "b.txt")
        Dim strAdded As String() = Shown(objWindow).Skip(4).ToArray()
        Pick("b.txt")
        Answer("FrmSmallNotice", "OK")
        Menu(objWindow, "Add a File Link...")
        objDriver.Click("Browse For Folder", "OK")
        Menu(objWindow, "Add a Folder Link...")
        Assert.Equal({"2/10", "a.pdf [icon]", "b.txt [icon]"}, strAdded)
        Assert.Equal({"3/10", "a.pdf [icon]", "b.txt [icon]", Path.GetFileName(AddInHost.CompanyFolder()) & " [icon]"}, Shown(objWindow).Skip(4))
        Assert.Equal({"The file is already in the list."}, lstSaid)
        Discard()
    End Sub

    ' E11: the selected links are removed after a Yes; a selected empty row (the one past the last link)
    ' holds no link and is not counted.
    <Fact>
    Public Sub RemoveLinks_TheSelectedOnes()
        Files("a.pdf", "b.txt", "c.txt")
        Dim objWindow As Form = Open("Linked2005", INVOICE)
        AddFiles(objWindow, "a.pdf", "b.txt", "c.txt")
        Dim objList As ListView = CType(DialogDriver.FindControl(objWindow, "lvw_List"), ListView)
        For Each i As Integer In {0, 2, 3}
            objList.Items(i).Selected = True
        Next
        Answer("FrmCallee", "btnYes")
        Menu(objWindow, "Remove Link")
        Assert.Equal({"Do you want to remove 2 link(s)?"}, lstSaid)
        Assert.Equal({"1/10", "b.txt [icon]"}, Shown(objWindow).Skip(4))
        Discard()
    End Sub

    ' E12: Save writes the links into the record's custom fields LinkedFile01-10 in the code's own form
    ' ("C|count|path", the last "E|count|path", a folder ending in "\") and clears the window; the next
    ' open reads them back, in a main window as wide as the user left it.
    <Fact>
    Public Sub Save_WritesTheLinksAndTheNextOpenReadsThemBack()
        Files("a.pdf", "b.txt")
        Dim objWindow As Form = Open("Linked2005", INVOICE)
        AddFiles(objWindow, "a.pdf", "b.txt")
        objDriver.Click("Browse For Folder", "OK")
        Menu(objWindow, "Add a Folder Link...")
        Menu(objWindow, "Save and New")
        Assert.Equal({"LinkedFile01=C|3|a.pdf", "LinkedFile02=C|3|b.txt", "LinkedFile03=E|3|"}, Stored("InvoiceRet"))
        Assert.Equal({"New Record", "0/10"}, Shown(objWindow).Where(Function(s, i) i = 0 OrElse i = 4))
        AddInHost.CloseForms()
        AddInHost.PastTheGate(New ElneDor.Callback).inform(AddInHost.MenuEvent("Linked2005", INVOICE))
        objWindow = DialogDriver.FindForm("FrmMainWindow")
        Assert.Equal({"3/10", "a.pdf [icon]", "b.txt [icon]", Path.GetFileName(AddInHost.CompanyFolder()) & " [icon]"}, Shown(objWindow).Skip(4))
        Assert.Equal(600, objWindow.Width)
    End Sub

    ' E10 rests on: ten links at most. A pick that would pass ten is refused whole; a full list refuses before
    ' the dialog opens.
    <Fact>
    Public Sub AddLinks_TenAtMost()
        Dim strNames As String() = Enumerable.Range(1, 11).Select(Function(i) "f" & i & ".txt").ToArray()
        Files(strNames)
        Dim objWindow As Form = Open("Linked2005", INVOICE)
        AddFiles(objWindow, strNames.Take(9).ToArray())
        Pick(strNames.Skip(9).ToArray())
        Answer("FrmSmallNotice", "OK")
        Menu(objWindow, "Add a File Link...")
        Assert.Equal("9/10", Shown(objWindow)(4))
        AddFiles(objWindow, strNames(9))
        Answer("FrmSmallNotice", "OK")
        Menu(objWindow, "Add a File Link...")
        Assert.Equal({"You cannot link more than 10 items.", "You cannot link more than 10 items."}, lstSaid)
        Assert.Equal("10/10", Shown(objWindow)(4))
        Assert.Equal(0, objDriver.Pending)
        Discard()
    End Sub

    ' E12 rests on: a save keeps the record's slot count; fewer links end at an earlier "E" slot (the later
    ' slots keep their old values, unread), none write "N|count|" into the first slot.
    <Fact>
    Public Sub Save_FewerLinksOrNone_KeepTheSlotCount()
        Files("a.pdf", "b.txt", "c.txt")
        Store("InvoiceRet", "C|3|" & strFolder & "a.pdf", "C|3|" & strFolder & "b.txt", "E|3|" & strFolder & "c.txt")
        For Each intRows As Integer() In {({0, 1}), ({0})}
            Dim objWindow As Form = Open("Linked2005", INVOICE)
            For Each i As Integer In intRows
                CType(DialogDriver.FindControl(objWindow, "lvw_List"), ListView).Items(i).Selected = True
            Next
            objDriver.Click("FrmCallee", "btnYes")
            Menu(objWindow, "Remove Link")
            Menu(objWindow, "Save and New")
            Assert.Equal({"LinkedFile01=" & If(intRows.Length = 2, "E|3|c.txt", "N|3|"), "LinkedFile02=C|3|b.txt", "LinkedFile03=E|3|c.txt"}, Stored("InvoiceRet"))
        Next
        Assert.Equal({"0/10"}, Shown(Open("Linked2005", INVOICE)).Skip(4))
    End Sub

    ' E2 rests on: a first slot left "D" by a save that did not finish is reported damaged and lists
    ' nothing; a value not in the "prefix|count|path" form is reported and skipped.
    <Fact>
    Public Sub StoredLinks_DamagedOrMalformed_AreReported()
        Store("InvoiceRet", "D|1|")
        Store("CustomerRet", "C|1")
        Answer("MessageBoxForm", "OK")
        Assert.Equal({"0/10"}, Shown(Open("Linked2005", INVOICE)).Skip(4))
        Answer("Warning", "OK")
        Assert.Equal({"0/10"}, Shown(Open("Linked2005", Window("List", "Customer", "80000001-1"))).Skip(4))
        Assert.Equal({"Damaged file link has been found. SourceLink will reset the link." & vbNewLine & vbNewLine & "Please contact Exampleco Tech Support for more information.",
                      "Error: Links are not saved properly."}, lstSaid)
    End Sub

    ' E2 rests on: with unsaved links in the window, Linked2005 asks first: on a record, whether to discard
    ' them (Cancel keeps them); on the blank window, whether to keep them on the record (Yes adds them after
    ' its stored links).
    <Fact>
    Public Sub Linked2005_WithUnsavedLinks_AsksFirst()
        Files("a.pdf", "b.pdf")
        Store("InvoiceRet", "E|1|" & strFolder & "b.pdf")
        Dim objWindow As Form = Open("Linked2005")
        AddFiles(objWindow, "a.pdf")
        Answer("FrmCallee", "btnYes")
        Assert.Equal({"Invoice", "2/10", "b.pdf [icon]", "a.pdf [icon]"}, Shown(Open("Linked2005", INVOICE)).Where(Function(s, i) i = 0 OrElse i >= 4))
        Answer("FrmCallee", "btnNo")
        Assert.Equal({"Invoice", "2/10"}, Shown(Open("Linked2005", Window("List", "Vendor", "80000010-1"))).Where(Function(s, i) i = 0 OrElse i = 4))
        Assert.Equal({"Would you like to keep existing linked file(s) in SourceLink to Invoice?", "Would you like to discard existing linked file(s) in SourceLink?"}, lstSaid)
        Discard()
    End Sub

    ' E12 rests on: the after-link option copies (all linked files, after one question) or moves (each as
    ' chosen, the plan shown first) the files into its folder, renamed as set, and links them there.
    <Fact>
    Public Sub Save_AfterLinkOption_CopiesOrMovesAndRenames()
        Files("a.pdf", "b.txt")
        Directory.CreateDirectory(Path.Combine(AddInHost.CompanyFolder(), "out"))
        Dim objWindow As Form = Open("Linked2005", INVOICE)
        Dim objConfig As Object = Config()
        objConfig.EnableAfterLinkOption = True
        objConfig.AfterLinkLocation = strFolder & "out\"
        objConfig.AfterLinkMethod = 2 ' CopyTo
        objConfig.AfterLinkAutoChange = 2 ' AutoName
        AddFiles(objWindow, "a.pdf")
        Answer("MessageBoxForm", "OK")
        Menu(objWindow, "Save and New")
        Assert.Equal({"LinkedFile01=E|1|out\Mar0105.Invoice1001.$1250.Link1.pdf"}, Stored("InvoiceRet"))
        objConfig.AfterLinkFileSelection = 2 ' UserSelection
        objConfig.AfterLinkMethod = 1 ' MoveTo
        objConfig.AfterLinkAutoChange = 3 ' CustomizedName: record type, ref. number, link number
        objWindow = Open("Linked2005", Window("Txn", "Invoice", "1A-2"))
        AddFiles(objWindow, "b.txt")
        Answer("MessageBoxForm", "OK")
        Menu(objWindow, "Save and New")
        Assert.Equal({"a.pdf", "company.xml"}, Directory.GetFiles(AddInHost.CompanyFolder()).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.Equal({"Invoice_1002_1.txt", "Mar0105.Invoice1001.$1250.Link1.pdf"}, Directory.GetFiles(Path.Combine(AddInHost.CompanyFolder(), "out")).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.Equal("The SourceLink will automatically copy the file(s) to the 'Copy To' location." & vbCrLf & "Do you want to proceed?", lstSaid(0))
        Assert.Contains("Link 1 [b.txt] is going to be moved to: " & vbCrLf & strFolder & "out\Invoice_1002_1.txt", lstSaid(1))
    End Sub

    ' E12 rests on: with TurboFolder on, a save moves or copies the linked files into the record's own folder
    ' of the TurboFolder tree under their own names (one picked from another folder too) or the customized
    ' name set, and a link removed from there goes to its Recycle Bin.
    <Fact>
    Public Sub Save_TurboFolder_MovesOrCopiesIntoTheRecordsFolder()
        Files("a.pdf", "b.txt")
        Dim strOther As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "files-" & Guid.NewGuid().ToString("N"))).FullName
        File.WriteAllText(Path.Combine(strOther, "c.txt"), "c.txt")
        Dim objWindow As Form = Open("Linked2005", Window("List", "Vendor", "80000010-1"))
        Dim objTree As Object = Activator.CreateInstance(GetType(ElneDor.Callback).Assembly.GetType("ElneDor.TurboFolderHelper"))
        objTree.RootOfTurboFolder = strFolder & "TF"
        objTree.CompanyFileName = "company.xml"
        objTree.GetType().GetMethod("SetupTurboFolder", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objTree, Nothing)
        Dim objConfig As Object = Config()
        objConfig.EnableTurboFolder = True
        objConfig.RootOfTurboFolder = strFolder & "TF"
        AddFiles(objWindow, "a.pdf")
        AddFiles(objWindow, Path.Combine(strOther, "c.txt"))
        Menu(objWindow, "Save and New")
        objConfig.AfterLinkMethod = 2 ' CopyTo
        objWindow = Open("Linked2005", Window("List", "Vendor", "80000010-1"))
        AddFiles(objWindow, "b.txt")
        Menu(objWindow, "Save and New")
        Dim strRecordFolder As String = "TF\company.xml\Vendors\80000010-1\"
        Assert.Equal({"LinkedFile01=C|3|" & strRecordFolder & "a.pdf", "LinkedFile02=C|3|" & strRecordFolder & "c.txt", "LinkedFile03=E|3|" & strRecordFolder & "b.txt"}, Stored("VendorRet"))
        objWindow = Open("Linked2005", Window("List", "Vendor", "80000010-1"))
        CType(DialogDriver.FindControl(objWindow, "lvw_List"), ListView).Items(0).Selected = True
        objDriver.Click("FrmCallee", "btnYes")
        Menu(objWindow, "Remove Link")
        Menu(objWindow, "Save and New")
        Assert.Equal({"TF\company.xml\Recycle Bin\a.pdf", strRecordFolder & "b.txt", strRecordFolder & "c.txt", "b.txt", "company.xml"},
                     Directory.GetFiles(AddInHost.CompanyFolder(), "*", SearchOption.AllDirectories).Select(Function(s) s.Substring(AddInHost.CompanyFolder().Length + 1).Replace("/", "\")).Where(Function(s) Not s.EndsWith(".dat")).OrderBy(Function(s) s, StringComparer.Ordinal))
        Files("d.txt")
        objConfig.AfterLinkAutoChange = 3 ' CustomizedName
        objWindow = Open("Linked2005", Window("List", "Vendor", "80000010-1"))
        AddFiles(objWindow, "d.txt")
        Menu(objWindow, "Save and New")
        Assert.Equal({"LinkedFile01=C|3|" & strRecordFolder & "Vendor_NoRefNum_1.txt", "LinkedFile02=C|3|" & strRecordFolder & "Vendor_NoRefNum_2.txt", "LinkedFile03=E|3|" & strRecordFolder & "Vendor_NoRefNum_3.txt"}, Stored("VendorRet"))
        Assert.Equal(0, objDriver.Pending)
    End Sub

    ' E12 rests on: a user without permission to change the company file is told so; nothing is written
    ' and the links stay in the window, unsaved, so closing asks about them.
    <Fact>
    Public Sub Save_WithoutPermission_IsRefused()
        Files("a.pdf")
        Dim objWindow As Form = Open("Linked2005", INVOICE)
        AddFiles(objWindow, "a.pdf")
        File.SetAttributes(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"), FileAttributes.ReadOnly)
        Answer("Frm3170ErrorNotice", "btn_Close")
        Menu(objWindow, "Save and New")
        File.SetAttributes(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"), FileAttributes.Normal)
        Assert.Equal({"Insufficient permission to modify this record in QuickBooks." & vbCrLf & vbCrLf & "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf}, lstSaid)
        Assert.Empty(Stored("InvoiceRet"))
        Assert.Equal({"Invoice", "1/10", "a.pdf [icon]"}, Shown(objWindow).Where(Function(s, i) i = 0 OrElse i >= 4))
        Answer("FrmCallee", "btnNo")
        AddInHost.CloseForms()
        Assert.Equal("Would you like to save change(s) before closing SourceLink?", lstSaid.Last())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddInHost.CloseForms()
        objDriver.Dispose()
    End Sub

#Region "The host, the windows and the company file"

    ''' <summary>The CurrentWindow of an event: a list (strKind List) or transaction (Txn) window's record.</summary>
    Private Shared Function Window(ByVal strKind As String, ByVal strType As String, ByVal strID As String) As String
        Return String.Format("<CurrentWindow><{0}TypeID><{0}Type>{1}</{0}Type><{0}ID>{2}</{0}ID></{0}TypeID></CurrentWindow>", strKind, strType, strID)
    End Function

    Private Function Open(ByVal strTag As String, Optional ByVal strWindow As String = "") As Form
        objAddIn.inform(AddInHost.MenuEvent(strTag, strWindow))
        Return DialogDriver.FindForm("FrmMainWindow")
    End Function

    ''' <summary>What the main window shows: the record's caption and lines, the count, and each link (name,
    ''' whether it has its icon, whether it is greyed as missing).</summary>
    Private Shared Function Shown(ByVal objWindow As Form) As String()
        Dim lstShown As List(Of String) = {"gbx_Info", "lbl_QBRecordMain", "lbl_QBRecord1stLine", "lbl_QBRecord2ndLine", "lblNumberOfLinkedFile"}.Select(Function(s) DialogDriver.FindControl(objWindow, s).Text).ToList()
        For Each objItem As ListViewItem In CType(DialogDriver.FindControl(objWindow, "lvw_List"), ListView).Items
            If objItem.SubItems(1).Text <> "" Then lstShown.Add(objItem.SubItems(1).Text & If(objItem.ImageIndex >= 0, " [icon]", "") & If(objItem.ForeColor = Color.Gray, " [grey]", ""))
        Next
        Return lstShown.ToArray()
    End Function

    ''' <summary>Clicks a menu item of the main window.</summary>
    Private Shared Sub Menu(ByVal objWindow As Form, ByVal strText As String)
        Dim fnFind As Func(Of Menu.MenuItemCollection, MenuItem) = Nothing
        fnFind = Function(items) items.Cast(Of MenuItem)().Select(Function(m) If(m.Text = strText, m, fnFind(m.MenuItems))).FirstOrDefault(Function(m) m IsNot Nothing)
        fnFind(objWindow.Menu.MenuItems).PerformClick()
    End Sub

    ''' <summary>Answers the add-file dialog (Mono's own, opened in the company file's folder) as the user
    ''' does: these file names, Open.</summary>
    Private Sub Pick(ByVal ParamArray strNames() As String)
        objDriver.On("Open", Sub(f)
                                 f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*")).Text = String.Join(" ", strNames.Select(Function(s) """" & s & """"))
                                 CType(DialogDriver.FindControl(f, "Open"), Button).PerformClick()
                             End Sub)
    End Sub

    Private Sub AddFiles(ByVal objWindow As Form, ByVal ParamArray strNames() As String)
        Pick(strNames)
        Menu(objWindow, "Add a File Link...")
    End Sub

    ''' <summary>When the form is open: note its message and click its button.</summary>
    Private Sub Answer(ByVal strForm As String, ByVal strButton As String)
        objDriver.On(strForm, Sub(f)
                                  Dim objLabel As Control = {"Label", "lblMsg", "lbl_Msg"}.Select(Function(s) DialogDriver.FindControl(f, s)).FirstOrDefault(Function(c) c IsNot Nothing)
                                  lstSaid.Add(If(objLabel Is Nothing, DialogDriver.MessageText(f), objLabel.Text))
                                  CType(DialogDriver.FindControl(f, strButton), Button).PerformClick()
                              End Sub)
    End Sub

    ''' <summary>Closes the main window, answering Discard to its question about unsaved links.</summary>
    Private Sub Discard()
        objDriver.Click("FrmCallee", "btnNo")
        AddInHost.CloseForms()
    End Sub

    Private Sub Files(ByVal ParamArray strNames() As String)
        For Each strName As String In strNames
            File.WriteAllText(Path.Combine(AddInHost.CompanyFolder(), strName), strName)
        Next
    End Sub

    ''' <summary>The settings the add-in holds (its GeminiConfig, read from the settings file on the first event).</summary>
    Private Function Config() As Object
        Dim objBase As Object = GetType(ElneDor.Callback).GetField("frmGeminiBase", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objAddIn)
        Return objBase.GetType().GetMethod("GetGeminiConfig", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objBase, Nothing)
    End Function

    ''' <summary>The record the add-in holds (its QBRecordItem), read late-bound.</summary>
    Private Function Record() As Object
        Dim objBase As Object = GetType(ElneDor.Callback).GetField("frmGeminiBase", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objAddIn)
        Return objBase.GetType().GetMethod("GetQBRecordItem", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objBase, Nothing)
    End Function

    ''' <summary>The first record of this element in the company file (invoice 1A-1 for InvoiceRet).</summary>
    Private Shared Function CompanyRecord(ByVal objCompany As XElement, ByVal strRecord As String) As XElement
        Return objCompany.Elements(strRecord).First()
    End Function

    ''' <summary>A record's stored links, "LinkedFile01=value", the tests' folder left out of the paths.</summary>
    Private Function Stored(ByVal strRecord As String) As String()
        Return CompanyRecord(XElement.Load(Environment.GetEnvironmentVariable("QB_COMPANY_FILE")), strRecord).Elements("DataExtRet") _
            .Where(Function(x) x.Element("DataExtName").Value.StartsWith("LinkedFile")).OrderBy(Function(x) x.Element("DataExtName").Value) _
            .Select(Function(x) x.Element("DataExtName").Value & "=" & x.Element("DataExtValue").Value.Replace(strFolder, "")).ToArray()
    End Function

    ''' <summary>Gives a record stored links, as QuickBooks holds them after an earlier save.</summary>
    Private Shared Sub Store(ByVal strRecord As String, ByVal ParamArray strValues() As String)
        Dim strFile As String = Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
        Dim objCompany As XElement = XElement.Load(strFile)
        For i As Integer = 0 To strValues.Length - 1
            CompanyRecord(objCompany, strRecord).Add(New XElement("DataExtRet", New XElement("OwnerID", "{3F58E43C-3980-440D-A918-538380654C0E}"), New XElement("DataExtName", "LinkedFile" & (i + 1).ToString("00")),
                                                                  New XElement("DataExtType", "STR1024TYPE"), New XElement("DataExtValue", strValues(i))))
        Next
        objCompany.Save(strFile)
    End Sub

#End Region

End Class
