Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports Xunit

' Subscribe runs from its own Main in a child process (FrmMain ends the process with End), against the
' QuickBooks stand-in: the company file the subscriptions go into and the install keys in the registry.
Public Class SubscribeTests

    ' S1: QuickBooks 2005 is installed and the add-in was subscribed before; Main drops that subscription and
    ' subscribes again: every list and transaction type, the File menu with the tags ElneDor answers, company
    ' open and close, and the 2005 mode in the registry.
    <Fact>
    Public Sub Main_SubscribesTheAddInForQuickBooks2005()
        Dim strFile As String = TestHost.UseQuickBooks("15.0")
        TestHost.RunProgram("Subscribe.exe")
        Assert.Equal("", TestHost.RunProgram("Subscribe.exe"))
        Dim objFile As XElement = XElement.Load(strFile)
        Dim objData As XElement = objFile.Elements("DataEventSubscriptionRet").Single()
        Assert.Equal([Enum].GetNames(GetType(QBFC5Lib.ENListEventType)).Select(Function(s) s.Substring(3)).OrderBy(Function(s) s), objData.Descendants("ListEventType").Select(Function(e) e.Value).OrderBy(Function(s) s))
        Assert.Equal([Enum].GetNames(GetType(QBFC5Lib.ENTxnEventType)).Select(Function(s) s.Substring(3)).OrderBy(Function(s) s), objData.Descendants("TxnEventType").Select(Function(e) e.Value).OrderBy(Function(s) s))
        Dim objMenu As XElement = objFile.Elements("UIExtensionSubscriptionRet").Single().Element("MenuExtensionSubscription")
        Assert.Equal("File", objMenu.Element("AddToMenu").Value)
        Assert.Equal({"Linked2005", "Company", "MyNote", "ShowHotNoteList", "TFViewer", "Report", "Config"}, objMenu.Descendants("EventTag").Select(Function(e) e.Value))
        Assert.Equal({"Close", "Open"}, objFile.Elements("UIEventSubscriptionRet").Single().Descendants("CompanyFileEventOperation").Select(Function(e) e.Value))
        Assert.Equal("QuickBooks2005Mode", TestHost.SubscriptionMode())
    End Sub

#Region "The version found and failed requests"

    <Fact>
    Public Sub Main_WithoutQuickBooks_SaysItIsNotInstalledAndSubscribesNothing()
        Dim strFile As String = TestHost.UseQuickBooks()
        Assert.StartsWith("MsgBox: QuickBooks not installed", TestHost.RunProgram("Subscribe.exe"))
        Assert.DoesNotContain("SubscriptionRet", File.ReadAllText(strFile))
        Assert.Null(TestHost.SubscriptionMode())
    End Sub

    ' 2004 and 2005 both installed: FrmMode lets the user choose, and 2004 mode has no MyNote menu.
    <Fact>
    Public Sub Main_WithBothVersions_SubscribesInTheModeChosenInFrmMode()
        Dim strFile As String = TestHost.UseQuickBooks("13.0", "15.0")
        Assert.Equal("Form: FrmMode", TestHost.RunProgram("Subscribe.exe", "QuickBooks 2004").Trim())
        Dim strTags As String() = XElement.Load(strFile).Descendants("EventTag").Select(Function(e) e.Value).ToArray()
        Assert.Equal({"Linked2004", "Company", "ShowHotNoteList", "TFViewer", "Report", "Config"}, strTags)
        Assert.Equal("QuickBooks2004Mode", TestHost.SubscriptionMode())
    End Sub

    ' Another program's subscription under the add-in's subscriber ID is not dropped, so the add fails and
    ' QuickBooks' status message is shown; no subscription mode is written.
    <Fact>
    Public Sub Main_WhenTheSubscriptionRequestFails_ShowsQuickBooksMessage()
        Dim strFile As String = TestHost.UseQuickBooks("15.0")
        TestHost.RunProgram("Subscribe.exe")
        File.WriteAllText(strFile, File.ReadAllText(strFile).Replace("<AppName>SourceLink</AppName>", "<AppName>Other</AppName>"))
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\Personable", False)
        Dim strSeen As String() = TestHost.RunProgram("Subscribe.exe").Split({"MsgBox: "}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(3, strSeen.Length)
        Assert.Contains("already has a subscription", strSeen(2))
        Assert.DoesNotContain("<AppName>SourceLink</AppName>", File.ReadAllText(strFile))
        Assert.Null(TestHost.SubscriptionMode())
    End Sub

#End Region

End Class
