Imports System.IO
Imports System.Linq
Imports ElneDor
Imports Xunit

' E8: MyNote for a record and its hot flag, the hot-note list, and the notes saved when the company
' file closes; each through the add-in's own events, behind the licence gate.
Public Class MyNoteTests
    Implements IDisposable

    Private ReadOnly objDriver As New DialogDriver
    Private ReadOnly lstSeen As New List(Of String)
    Private ReadOnly objAddIn As Callback = AddInHost.NewAddInPastTheGate()

    Public Sub Dispose() Implements IDisposable.Dispose
        AddInHost.CloseForms()
        objDriver.Dispose()
        Assert.Equal(0, objDriver.Pending)
    End Sub

    ''' <summary>The MyNote menu event on invoice strTxnID (no ID: no record window); the note window it opened.</summary>
    Private Function ShowMyNote(ByVal strTxnID As String, Optional ByVal objUser As Callback = Nothing) As FrmMyNote
        Dim strWindow As String = If(strTxnID Is Nothing, "", "<CurrentWindow><TxnTypeID><TxnType>Invoice</TxnType><TxnID>" & strTxnID & "</TxnID></TxnTypeID></CurrentWindow>")
        Call If(objUser, objAddIn).inform(AddInHost.MenuEvent("MyNote", strWindow))
        Return Application.OpenForms.OfType(Of FrmMyNote).LastOrDefault(Function(f) f.GetTxnListID = strTxnID)
    End Function

    Private Sub CloseCompanyFile()
        objAddIn.inform("<QBXMLEvents><UIEvent><CompanyFilePath>" & AddInHost.CompanyFilePath() & "</CompanyFilePath><HostInfo><ProductName>QuickBooks Pro 2005</ProductName></HostInfo>" & _
                        "<CompanyFileEvent><CompanyFileEventOperation>Close</CompanyFileEventOperation></CompanyFileEvent></UIEvent></QBXMLEvents>")
    End Sub

    Private Shared Function ReadNote(ByVal strTxnID As String) As String
        Dim strContent As String = Nothing
        Encryption.DecryptFile(Callback.strNewMyNotePath & strTxnID & Callback.STR_MYNOTE_EXTENSION, strContent, Callback.STR_SKEY)
        Return strContent
    End Function

    Private Shared Function Rows(ByVal lvw As ListView) As String()
        Return lvw.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray
    End Function

    ''' <summary>Clicks strButton on the window strForm once it opens; its labels' text goes to lstSeen.</summary>
    Private Sub Answer(ByVal strForm As String, ByVal strButton As String)
        objDriver.On(strForm, Sub(f)
                                  lstSeen.Add(String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text)))
                                  CType(DialogDriver.FindControl(f, strButton), Button).PerformClick()
                              End Sub)
    End Sub

    ' MyNote on an open invoice: the note window shows the record; what is written is saved encrypted in the
    ' record's .SL file in the company's note folder and read back when the note opens again.
    <Fact>
    Public Sub MyNoteEvent_ShowsTheRecordAndItsNote()
        Dim frmNote As FrmMyNote = ShowMyNote("1A-1")
        Assert.Equal("Invoice: 1001", frmNote.lbl_QBRecord.Text)
        frmNote.tbx_MyNote.Text = "Call back on Monday"
        frmNote.MenuItem_Close.PerformClick()
        Assert.Equal("Call back on Monday", ReadNote("1A-1"))
        Assert.Equal("Call back on Monday", ShowMyNote("1A-1").tbx_MyNote.Text)
    End Sub

    ' The company-file close event saves and closes every open note.
    <Fact>
    Public Sub CompanyFileClose_SavesAndClosesEveryOpenNote()
        ShowMyNote("1A-1").tbx_MyNote.Text = "one"
        ShowMyNote("1A-2").tbx_MyNote.Text = "two"
        CloseCompanyFile()
        Assert.Empty(Application.OpenForms.OfType(Of FrmMyNote))
        Assert.Equal("one", ReadNote("1A-1"))
        Assert.Equal("two", ReadNote("1A-2"))
    End Sub

    ' ShowHotNoteList: the hot notes listed and sorted by a column; Show opens the note with its record;
    ' Remove after the question (the open note's hot mark goes too); Refresh reads what another user left.
    <Fact>
    Public Sub ShowHotNoteList_ListsSortsShowsRefreshesAndRemoves()
        For Each strID As String In {"1A-2", "1A-1"}
            ShowMyNote(strID).MenuItem_SetAsHotNote.PerformClick()
        Next
        CloseCompanyFile()
        objAddIn.inform(AddInHost.MenuEvent("ShowHotNoteList"))
        Dim frmList As FrmHotNoteList = Application.OpenForms.OfType(Of FrmHotNoteList).Single
        Dim lvw As ListView = frmList.lvw_HotList
        Assert.Equal({"Invoice: 1002", "Invoice: 1001"}, Rows(lvw))
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lvw, {New ColumnClickEventArgs(1)})
        Assert.Equal({"Invoice: 1001", "Invoice: 1002"}, Rows(lvw))

        lvw.Items(1).Selected = True
        frmList.Button_Show.PerformClick()
        Dim frmNote As FrmMyNote = Application.OpenForms.OfType(Of FrmMyNote).Single
        Assert.Equal("Invoice: 1002", frmNote.lbl_QBRecord.Text)
        Assert.True(frmNote.MenuItem_SetAsHotNote.Checked)

        lvw.Items(1).Selected = True
        Answer("FrmCallee", "btnYes")
        frmList.Button_Delete.PerformClick()
        Assert.Equal({"Do you want to remove this Note from the list?"}, lstSeen)
        Assert.Equal({"Invoice: 1001"}, Rows(lvw))
        Assert.False(frmNote.MenuItem_SetAsHotNote.Checked)

        ' Another user takes 1A-1 off the list.
        Call New HighPriorityList().RemoveMyNoteFromTheList("1A-1")
        frmList.Button_Refresh.PerformClick()
        Assert.Empty(Rows(lvw))
    End Sub

    <Fact>
    Public Sub MyNoteEvent_WithNoRecordWindow_GivesTheNotice()
        Answer("FrmNotice", "btn_OK")
        Assert.Null(ShowMyNote(Nothing))
        Assert.Equal({"Please open a QuickBooks record before selecting 'Show MyNote'"}, lstSeen)
    End Sub

    ' An open note is brought back rather than opened twice, and its file is held, so another user's
    ' QuickBooks (a second add-in instance) is told the note is in use.
    <Fact>
    Public Sub OpenNote_IsShownOnce_AndIsInUseForAnotherUser()
        Dim frmNote As FrmMyNote = ShowMyNote("1A-1")
        Assert.Same(frmNote, ShowMyNote("1A-1"))
        Assert.Single(Application.OpenForms.OfType(Of FrmMyNote))
        Answer("FrmNotice", "btn_OK")
        Assert.Same(frmNote, ShowMyNote("1A-1", AddInHost.PastTheGate(New Callback)))
        Assert.StartsWith("Cannot read MyNote at this moment.", lstSeen.Single)
    End Sub

    ' A note left empty leaves no file, so the record shows no MyNote.
    <Fact>
    Public Sub EmptiedNote_IsDeleted()
        ShowMyNote("1A-1").tbx_MyNote.Text = "draft"
        CloseCompanyFile()
        ShowMyNote("1A-1").tbx_MyNote.Text = " "
        CloseCompanyFile()
        Assert.False(File.Exists(Callback.strNewMyNotePath & "1A-1.SL"))
    End Sub

    ' The hot mark puts the note on HotList.xml with its record type and the time it was added (to the
    ' tick: the list keeps ticks), and takes it off again.
    <Fact>
    Public Sub HotNote_GoesOnTheListWithItsTimeAndComesOff()
        Dim frmNote As FrmMyNote = ShowMyNote("1A-1")
        Dim dteBefore As Date = Now
        frmNote.MenuItem_SetAsHotNote.PerformClick()
        Assert.True(frmNote.MenuItem_SetAsHotNote.Checked)
        Dim objItem As HighPriorityMyNoteItem = New HighPriorityList().GetMyNoteList().Cast(Of HighPriorityMyNoteItem).Single
        Assert.InRange(objItem.getTimeAdded, dteBefore, Now)
        Assert.Equal(QBWorkHelper.QBRecordType.Invoice, objItem.getQBRecordType)
        frmNote.MenuItem_SetAsHotNote.PerformClick()
        Assert.False(frmNote.MenuItem_SetAsHotNote.Checked)
        Assert.Empty(New HighPriorityList().GetMyNoteList())
    End Sub

End Class
