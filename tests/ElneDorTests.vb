Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports Xunit

' ElneDor, the add-in: started as QuickBooks starts it (a Callback, then inform with event XML).
Public Class ElneDorTests

    ' The licence gate in inform stays in force. Started as the README starts the host example, the licence
    ' stand-in refuses: the trial dialog opens (Exit), the add-in says the licence is not valid, and the
    ' company file is left as it was.
    <Fact>
    Public Sub HostExample_LicenceRefused_ShowsTheTrialDialogAndSetsUpNothing()
        Dim strFile As String = AddInHost.UseSubscribedQuickBooks()
        Dim strBefore As String = File.ReadAllText(strFile)
        Dim strEvent As String = Path.Combine(TestHost.strRoot, "ElneDor", "example", "events", "linked2005-invoice.xml")
        Dim strSeen As String = TestHost.RunProgram("ElneDorHost.exe", "Exit", "OK", "--", strEvent)
        Assert.Equal({"Form: ActivationMain", "Form: FrmLargeNotice"}, strSeen.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim()))
        Assert.Equal(strBefore, File.ReadAllText(strFile))
    End Sub

    ' E1: the first event on a company file that has never seen the add-in sets it up: the custom-field
    ' definitions and the company markers in the company file, the hidden note folder with the (empty)
    ' path-mapping file; a second open reads them back and changes nothing.
    <Fact>
    Public Sub FirstOpenOfACompanyFile_SetsUpTheAddIn()
        Using objDriver As New DialogDriver
            AddInHost.NewAddInPastTheGate().inform(AddInHost.MenuEvent("Linked2005"))
            AddInHost.CloseForms()
            Dim strBefore As String = File.ReadAllText(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
            AddInHost.PastTheGate(New ElneDor.Callback).inform(AddInHost.MenuEvent("Linked2005"))
            AddInHost.CloseForms()
            Assert.Empty(objDriver.Seen)
            Assert.Equal(strBefore, File.ReadAllText(Environment.GetEnvironmentVariable("QB_COMPANY_FILE")))
        End Using

        Dim objCompany As XElement = XElement.Load(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
        Dim strDefined As String() = objCompany.Elements("DataExtDefRet").Select(Function(x) x.Element("DataExtName").Value).ToArray()
        Assert.Contains("LinkedFile01", strDefined)
        Assert.Contains("LinkedFile10", strDefined)
        Assert.Contains("DataExtDefinedAlreadyForGemini", strDefined)
        Dim objMarkers = objCompany.Element("CompanyRet").Elements("DataExtRet").ToDictionary(Function(x) x.Element("DataExtName").Value, Function(x) x.Element("DataExtValue").Value)
        Assert.Equal("DefinedFor3.6", objMarkers("DataExtDefinedAlreadyForGemini"))
        Assert.Equal("Empty", objMarkers("RootOfTurboFolder"))
        Dim strNoteFolder As String = Directory.GetDirectories(AddInHost.CompanyFolder()).Single()
        Assert.Equal(1, Directory.GetFiles(strNoteFolder).Length)
    End Sub

End Class
