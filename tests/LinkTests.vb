Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Linq
Imports Xunit

' 004_ElneDor, linking files to a QuickBooks record in the main window (E2, E4, E9-E12): the host's events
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

    ' E2: Linked2005 shows the record open in QuickBooks with its lines and its linked files, each with its
    ' icon (a missing file greyed); a record without links shows an empty list, and no record the blank window.
    <Fact>
    Public Sub Linked2005_ShowsTheOpenRecordAndItsLinkedFiles()
        Files("a.pdf")
        Store("InvoiceRet", "C|2|" & strFolder & "a.pdf", "E|2|" & strFolder & "gone.doc")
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
    ' open reads them back.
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
        Assert.Equal({"3/10", "a.pdf [icon]", "b.txt [icon]", Path.GetFileName(AddInHost.CompanyFolder()) & " [icon]"}, Shown(DialogDriver.FindForm("FrmMainWindow")).Skip(4))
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
