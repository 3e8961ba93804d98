' A window that lists high-priority notes in a two-column list view, showing when each was added
' and a preview, and lets the user sort, open, refresh or remove them. The owning controller
' passes itself in through SetMyParentForm and the note list through PassHighPriorityList. Both
' must be set before UpdateTheViewList, the delete and show actions, or closing the form, because
' those use them without checking. UpdateTheViewList rebuilds every row from the list and stores
' each note's ID and record type in a private tag object on the row. DeleteSelectedNote and
' DisplayThisNote read that tag back to act on the selected note, and the buttons, double-click
' and context menu items all route to these few methods.
Imports System.Windows.Forms
Friend Class FrmHotNoteList
    Inherits System.Windows.Forms.Form

    Private Const STR_COLUMN_TIMEADDED As String = "Time Added"
    Private Const STR_COLUMN_RECORD As String = "Record"

    Private objMyParentController As MyNoteController
    ''' <summary>
    ''' Source of the rows and the list that is checked again on delete and show, because a row on
    ''' screen may no longer be in it.
    ''' </summary>
    Private objMyNoteList As HighPriorityList
    ''' <summary>
    ''' Installed as the list view's item sorter in Load, so changing SortColumn or Order here and
    ''' then calling Sort re-sorts the rows.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter

    ''' <summary>
    ''' Stored in each row's Tag so that actions on a selected row recover the note's ID and record
    ''' type without parsing the displayed text. The parameterless constructor gives an empty ID and
    ''' the _Empty_ record type.
    ''' </summary>
    Private Class HotNoteListItemTag
        Private strListTxnID As String
        Private enmRecordType As QBWorkHelper.QBRecordType

        Public Sub New()
            strListTxnID = ""
            enmRecordType = QBWorkHelper.QBRecordType._Empty_
        End Sub

        Public Sub New(ByVal ListTxnID As String, ByVal RecordType As QBWorkHelper.QBRecordType)
            strListTxnID = ListTxnID
            enmRecordType = RecordType
        End Sub

        Public Property ListTxnID() As String
            Get
                Return Me.strListTxnID
            End Get
            Set(ByVal Value As String)
                Me.strListTxnID = Value
            End Set
        End Property

        Public Property RecordType() As QBWorkHelper.QBRecordType
            Get
                Return Me.enmRecordType
            End Get
            Set(ByVal Value As QBWorkHelper.QBRecordType)
                Me.enmRecordType = Value
            End Set
        End Property

    End Class

#Region " Windows Form Designer generated code "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub FrmHotNoteList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyColumn As ColumnHeader
        Dim MyTagForColumn As New ListViewTagForColumn

        ' The tag object gets one AddColumn call per Columns.Add, in the same order, so column 0
        ' is registered as a date value and column 1 as a string value.
        Me.lvw_HotList.Tag = MyTagForColumn

        Me.lvw_HotList.View = View.Details
        Me.lvw_HotList.MultiSelect = False
        Me.lvw_HotList.FullRowSelect = True

        MyColumn = New ColumnHeader
        MyColumn.Text = STR_COLUMN_TIMEADDED
        Me.lvw_HotList.Columns.Add(MyColumn)
        MyTagForColumn.AddColumn(ListViewTagForColumn.enmColumnDataType.DateValue)

        MyColumn = New ColumnHeader
        MyColumn.Text = STR_COLUMN_RECORD
        Me.lvw_HotList.Columns.Add(MyColumn)
        MyTagForColumn.AddColumn(ListViewTagForColumn.enmColumnDataType.StringValue)

        Me.lvwColumnSorter = New ListViewColumnSorter()
        Me.lvw_HotList.ListViewItemSorter = Me.lvwColumnSorter

        ' Calls the resize handler directly so the widths are applied once both columns exist.
        FrmHotNoteList_SizeChanged(Me.lvw_HotList, New System.EventArgs())

    End Sub

    Friend Sub SetMyParentForm(ByVal MyParentController As MyNoteController)
        Me.objMyParentController = MyParentController
    End Sub

    Friend Sub PassHighPriorityList(ByVal MyNoteList As HighPriorityList)
        Me.objMyNoteList = MyNoteList
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Delete.Click
        Me.DeleteSelectedNote()
    End Sub

    Private Sub Button_Show_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Show.Click
        Me.DisplayThisNote()
    End Sub

    Private Sub lvw_HotList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvw_HotList.DoubleClick
        Me.DisplayThisNote()
    End Sub

    Private Sub lvw_HotList_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw_HotList.ColumnClick
        ' Determine if the clicked column is already the column that is 
        ' being sorted.
        If (e.Column = Me.lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            Me.lvwColumnSorter.SortColumn = e.Column
            Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvw_HotList.Sort()
    End Sub

    Private Sub FrmHotNoteList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The guard makes the handler do nothing until Load has added both columns, since
        ' SizeChanged can be raised earlier than that.
        If Me.lvw_HotList.Columns.Count > 1 Then
            Me.lvw_HotList.Columns(0).Width = 140
            ' Column 0 stays at 140 pixels and column 1 gets the view's width minus 146, so a
            ' 500-pixel-wide view gives columns of 140 and 354.
            Me.lvw_HotList.Columns(1).Width = Me.lvw_HotList.Width - 146
        End If
    End Sub

    Private Sub Button_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Refresh.Click
        Me.UpdateTheViewList()
    End Sub

    Private Sub FrmHotNoteList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Uses the controller on every close, so SetMyParentForm must have been called before the
        ' form can be closed.
        objMyParentController.SaveFormPosAndSize()
    End Sub

    Private Sub lvw_HotList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw_HotList.MouseUp
        ' Only a right-click opens the menu. Show and Remove are enabled only when a row is
        ' selected, while Refresh stays enabled either way.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Me.lvw_HotList.SelectedItems.Count > 0 Then
                'Show context menu
                Me.MenuItem_ShowMyNote.Enabled = True
                Me.MenuItem_Remove.Enabled = True
                Me.MenuItem_Refresh.Enabled = True
                Me.ContextMenu_HotNote.Show(Me.lvw_HotList, New Point(e.X, e.Y))

            Else
                Me.MenuItem_ShowMyNote.Enabled = False
                Me.MenuItem_Remove.Enabled = False
                Me.MenuItem_Refresh.Enabled = True
                Me.ContextMenu_HotNote.Show(Me.lvw_HotList, New Point(e.X, e.Y))

            End If
        End If
    End Sub

    Private Sub MenuItem_ShowMyNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_ShowMyNote.Click
        Me.DisplayThisNote()
    End Sub

    Private Sub MenuItem_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Remove.Click
        Me.DeleteSelectedNote()
    End Sub

    Private Sub MenuItem_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Refresh.Click
        Me.UpdateTheViewList()
    End Sub

    Friend Sub UpdateTheViewList()
        Dim i As Integer
        Dim MyNoteListItems As System.Collections.ArrayList
        Dim MyThisNoteItem As HighPriorityMyNoteItem

        Dim MyListItem As System.Windows.Forms.ListViewItem


        ' Clears and rebuilds every row from the current list rather than updating rows in place,
        ' so entries removed from the list elsewhere disappear here.
        Me.lvw_HotList.Items.Clear()

        MyNoteListItems = Me.objMyNoteList.GetMyNoteList

        For i = 0 To MyNoteListItems.Count - 1
            ' Each ArrayList element is assigned to a HighPriorityMyNoteItem variable, so every
            ' element must be of that type.
            MyThisNoteItem = MyNoteListItems(i)
            ' The item text fills column 0 and the added subitem fills column 1, matching the
            ' header order set up in Load.
            MyListItem = New ListViewItem(CStr(MyThisNoteItem.getTimeAdded))
            MyListItem.SubItems.Add(MyThisNoteItem.getPreview)
            MyListItem.Tag = New HotNoteListItemTag(MyThisNoteItem.getTxnListID, _
                          MyThisNoteItem.getQBRecordType)

            Me.lvw_HotList.Items.Add(MyListItem)
        Next
    End Sub

    Private Sub DeleteSelectedNote()
        Dim MyListItem As System.Windows.Forms.ListViewItem
        Dim strTxnID As String
        Dim MyQuestionPanel As FrmCallee

        ' Nothing is asked or removed when no row is selected. Because MultiSelect is off, index 0
        ' is the only selection there can be.
        If Me.lvw_HotList.SelectedItems.Count = 0 Then Return

        ' The confirmation dialog is owned by this form, and only a Yes result removes the note.
        ' The dialog is disposed afterwards whatever the answer.
        MyQuestionPanel = New FrmCallee
        MyBase.AddOwnedForm(MyQuestionPanel)

        MyQuestionPanel.TopMost = True
        MyQuestionPanel.FormBorderStyle = FormBorderStyle.FixedDialog
        MyQuestionPanel.StartPosition = FormStartPosition.CenterScreen
        MyQuestionPanel.ControlBox = False
        MyQuestionPanel.ShowInTaskbar = False
        MyQuestionPanel.lblMsg.Text = "Do you want to remove this Note from the list?"

        If MyQuestionPanel.ShowDialog(Me) = DialogResult.Yes Then
            MyListItem = Me.lvw_HotList.SelectedItems(0)
            strTxnID = CType(MyListItem.Tag, HotNoteListItemTag).ListTxnID
            ' If the list removes the ID, the controller is told to turn off that ID's
            ' high-priority check. Otherwise the user is told the note was already taken out, and
            ' in both cases the view is rebuilt so the stale row goes away.
            If Me.objMyNoteList.RemoveMyNoteFromTheList(strTxnID) Then
                Me.objMyParentController.TurnOffHighPriorityCheck(strTxnID)
                Me.UpdateTheViewList()
            Else
                Me.ShowNoticeWindow("Selected MyNote has been removed from HotNote list by another user.")
                Me.UpdateTheViewList()
            End If
        End If
        MyQuestionPanel.Dispose()
    End Sub

    Private Sub DisplayThisNote()
        Dim MyListItem As System.Windows.Forms.ListViewItem
        Dim strTxnID As String
        Dim MyQBRecordAndItsList As QBRecordAndItsList

        If Me.lvw_HotList.SelectedItems.Count = 0 Then Return

        MyListItem = Me.lvw_HotList.SelectedItems(0)
        strTxnID = CType(MyListItem.Tag, HotNoteListItemTag).ListTxnID
        ' A missing ID only raises the notice. Execution carries on, so the note is still shown
        ' and its record is still looked up.
        If Not Me.objMyNoteList.Contains(strTxnID) Then
            Me.ShowNoticeWindow("Selected MyNote has been removed from HotNote list by another user.")
        End If

        Me.objMyParentController.ShowMyNote(strTxnID)

        ' The record type kept in the row tag is passed along with the ID to the lookup. The item
        ' from the result is then added to the note through the controller.
        MyQBRecordAndItsList = QBWorkHelper.SearchQBRecordAndItsList( _
            strTxnID, _
            CType(MyListItem.Tag, HotNoteListItemTag).RecordType)

        Me.objMyParentController.AddQBRecordToMyNote(MyQBRecordAndItsList.GetQBRecordItem)

        ' The rebuild drops rows that are no longer in the list, and because every item is
        ' recreated, the current selection is cleared.
        Me.UpdateTheViewList()

    End Sub

    ''' <summary>
    ''' Shows a modal warning with the given message and disposes it once the user closes it. Unlike
    ''' the delete confirmation, it is shown without an owner form.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim MyNoticePanel As FrmNotice

        MyNoticePanel = New FrmNotice

        MyNoticePanel.Text = "Warning"

        MyNoticePanel.TopMost = True
        MyNoticePanel.FormBorderStyle = FormBorderStyle.FixedDialog
        MyNoticePanel.StartPosition = FormStartPosition.CenterScreen
        MyNoticePanel.Label.Text = strMessage
        MyNoticePanel.Label.TextAlign = ContentAlignment.MiddleLeft
        MyNoticePanel.MinimizeBox = False
        MyNoticePanel.MaximizeBox = False

        MyNoticePanel.ShowDialog()
        MyNoticePanel.Dispose()

    End Sub

End Class
