' Handles the folder viewer form's user events: tree selection and expansion load folder contents,
' list clicks drive file display, sorting and context menus, and filter controls re-enable the
' Refresh button. Selecting or expanding a tree node calls ReadFolderStructure to fill its
' children and ShowFilesAtTheFileViewer to fill the lists, then disables btn_Refresh. Any later
' change to a filter checkbox, combo box, amount or date enables it again. The linked-file context
' menu enables its items by how many files are selected and by the node type in the selected tree
' node's Tag, cast to TFViewTreeNodeTag. The cursor shows a wait cursor while loading and returns
' to default afterward.
Imports Microsoft.Win32
Imports System.Data.SqlClient

Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text of the placeholder child node; BeforeExpand treats a node whose first child carries
    ''' this text as not yet read.
    ''' </summary>
    Private Const STR_SEARCHING As String = "...Searching..."

    ''' <summary>
    ''' An already expanded node is only listed again: both lists are cleared and refilled from the
    ''' node's tag. A collapsed node is first read with ReadFolderStructure, then listed and
    ''' expanded. Any exception resets the cursor and shows its message.
    ''' </summary>
    Private Sub tvw_Folder_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvw_Folder.AfterSelect
        Try
            Dim tvNode As TreeNode = e.Node
            If tvNode Is Nothing Then Exit Sub

            If tvNode.IsExpanded Then
                Cursor = Cursors.WaitCursor
                lvw_QBRecord.Clear()
                lvw_LinkedFile.Clear()

                UpdateFilterDisplay()
                Call Me.ShowFilesAtTheFileViewer(CType(tvNode.Tag, TFViewTreeNodeTag))

                Cursor = Cursors.Default
            Else
                Cursor = Cursors.WaitCursor
                lvw_QBRecord.Clear()
                lvw_LinkedFile.Clear()

                ' The second flag is True here, while BeforeExpand passes False.
                Call Me.ReadFolderStructure(tvNode, True, True)
                ' Refresh stays disabled after a read until one of the filter handlers below
                ' enables it again.
                btn_Refresh.Enabled = False
                UpdateFilterDisplay()

                Call Me.ShowFilesAtTheFileViewer(CType(tvNode.Tag, TFViewTreeNodeTag))

                ' Expand raises BeforeExpand, which reads the node again only if it has no first
                ' child or that child still carries STR_SEARCHING.
                tvNode.Expand()
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' The cursor is reset before the message box, so the wait cursor does not stay up
            ' behind the dialog.
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error in reading the folder structure.")
        End Try

    End Sub

    ''' <summary>
    ''' Reads a node only when it has no children or its first child is the placeholder, so
    ''' expanding a node whose children are already real costs no read. The Refresh button is
    ''' disabled only when a read happens.
    ''' </summary>
    Private Sub tvw_Folder_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvw_Folder.BeforeExpand
        Dim tvNode As TreeNode = e.Node
        If tvNode Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor
        If tvNode.FirstNode Is Nothing Then
            ReadFolderStructure(tvNode, True, False)
            Me.btn_Refresh.Enabled = False
        Else
            If tvNode.FirstNode.Text = STR_SEARCHING Then
                ReadFolderStructure(tvNode, True, False)
                Me.btn_Refresh.Enabled = False
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the files under the path held in the first selected record's tag. Clearing the
    ''' selection leaves the file list unchanged. The tag must be an LViewerNodeTag, or CType
    ''' throws.
    ''' </summary>
    Private Sub lvw_QBRecord_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvw_QBRecord.SelectedIndexChanged

        If lvw_QBRecord.SelectedItems.Count > 0 Then
            Dim lvItem As ListViewItem = lvw_QBRecord.SelectedItems(0)
            Dim lvNodeTag As LViewerNodeTag = CType(lvItem.Tag, LViewerNodeTag)
            ShowFilesAtTheFileViewer(lvNodeTag.FullPath)
        End If
    End Sub


    ''' <summary>
    ''' A click on the column the list is sorted by reverses the order; a click on another column
    ''' sorts by it, ascending. Each list sorts with its own sorter.
    ''' </summary>
    Private Sub lvw_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw_QBRecord.ColumnClick, lvw_LinkedFile.ColumnClick
        ' Both lists must have a ListViewColumnSorter set as ListViewItemSorter. Example: sorted
        ' by column 2 ascending, a click on column 2 gives descending, another gives ascending,
        ' and a click on column 0 gives column 0 ascending.
        Dim objListView As ListView = CType(sender, ListView)
        Dim objSorter As ListViewColumnSorter = CType(objListView.ListViewItemSorter, ListViewColumnSorter)
        If e.Column = objSorter.SortColumn Then
            If objSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                objSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                objSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            objSorter.SortColumn = e.Column
            objSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If
        objListView.Sort()
    End Sub

    ''' <summary>
    ''' With one file selected, Open and Copy To are enabled, while Move To and Delete are enabled
    ''' only under a recycle bin folder, recycle bin subfolder or to-be-processed folder node. With
    ''' several files, Open, Copy To and Move To are disabled, and Delete follows the same node-type
    ''' rule. No menu appears when no tree node is selected.
    ''' </summary>
    Private Sub lvw_LinkedFile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw_LinkedFile.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lvw_LinkedFile.SelectedItems.Count = 1 Then
                If Not tvw_Folder.SelectedNode Is Nothing Then
                    Dim tvNodeTag As TFViewTreeNodeTag = CType(tvw_Folder.SelectedNode.Tag, TFViewTreeNodeTag)
                    If tvNodeTag.NodeType = NodeTag.RecordNodeType.RecycleBinFolder Or _
                       tvNodeTag.NodeType = NodeTag.RecordNodeType.RecycleBinSubFolder Or _
                       tvNodeTag.NodeType = NodeTag.RecordNodeType.ToBeProcessedFolder Then

                        Me.MenuItem_LinkedFiles_Open.Enabled = True

                        Me.MenuItem_LinkedFiles_SP1.Enabled = True
                        Me.MenuItem_LinkedFiles_CopyTo.Enabled = True
                        Me.MenuItem_LinkedFiles_MoveTo.Enabled = True

                        Me.MenuItem_LinkedFiles_SP2.Enabled = True
                        Me.MenuItem_LinkedFiles_Delete.Enabled = True

                        Me.ContextMenu_LinkedFiles.Show(Me.lvw_LinkedFile, New System.Drawing.Point(e.X, e.Y))
                    Else
                        Me.MenuItem_LinkedFiles_Open.Enabled = True
                        Me.MenuItem_LinkedFiles_SP2.Enabled = True
                        Me.MenuItem_LinkedFiles_CopyTo.Enabled = True
                        Me.MenuItem_LinkedFiles_MoveTo.Enabled = False
                        Me.MenuItem_LinkedFiles_SP2.Enabled = True
                        Me.MenuItem_LinkedFiles_Delete.Enabled = False

                        Me.ContextMenu_LinkedFiles.Show(Me.lvw_LinkedFile, New System.Drawing.Point(e.X, e.Y))
                    End If
                End If
            ElseIf lvw_LinkedFile.SelectedItems.Count > 1 Then
                If Not tvw_Folder.SelectedNode Is Nothing Then
                    Dim tvNodeTag As TFViewTreeNodeTag = CType(tvw_Folder.SelectedNode.Tag, TFViewTreeNodeTag)
                    If tvNodeTag.NodeType = NodeTag.RecordNodeType.RecycleBinFolder Or _
                   tvNodeTag.NodeType = NodeTag.RecordNodeType.RecycleBinSubFolder Or _
                   tvNodeTag.NodeType = NodeTag.RecordNodeType.ToBeProcessedFolder Then

                        Me.MenuItem_LinkedFiles_Open.Enabled = False

                        Me.MenuItem_LinkedFiles_SP1.Enabled = True
                        Me.MenuItem_LinkedFiles_CopyTo.Enabled = False
                        Me.MenuItem_LinkedFiles_MoveTo.Enabled = False

                        Me.MenuItem_LinkedFiles_SP2.Enabled = True
                        Me.MenuItem_LinkedFiles_Delete.Enabled = True

                        Me.ContextMenu_LinkedFiles.Show(Me.lvw_LinkedFile, New System.Drawing.Point(e.X, e.Y))
                    Else
                        Me.MenuItem_LinkedFiles_Open.Enabled = False
                        Me.MenuItem_LinkedFiles_SP2.Enabled = True
                        Me.MenuItem_LinkedFiles_CopyTo.Enabled = False
                        Me.MenuItem_LinkedFiles_MoveTo.Enabled = False
                        Me.MenuItem_LinkedFiles_SP2.Enabled = True
                        Me.MenuItem_LinkedFiles_Delete.Enabled = False

                        Me.ContextMenu_LinkedFiles.Show(Me.lvw_LinkedFile, New System.Drawing.Point(e.X, e.Y))
                    End If

                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected item's Tag holds the path string passed to OpenThisItem; only the first
    ''' selected item is opened, and failures go to a message box instead of escaping the handler.
    ''' </summary>
    Private Sub lvw_LinkedFile_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw_LinkedFile.DoubleClick
        Try
            If lvw_LinkedFile.SelectedItems.Count > 0 Then
                OpenThisItem(CStr(lvw_LinkedFile.SelectedItems(0).Tag))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
        End Try

    End Sub

    ''' <summary>
    ''' The record menu appears only when bolShowInSourceLinkOption is True and at least one record
    ''' is selected; both of its items are enabled each time it is shown.
    ''' </summary>
    Private Sub lvw_QBRecord_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw_QBRecord.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If bolShowInSourceLinkOption = True Then
                If lvw_QBRecord.SelectedItems.Count > 0 Then
                    If Not lvw_QBRecord.SelectedItems Is Nothing Then
                        Me.MenuItem_ShowInSourceLink.Enabled = True
                        MenuItem_ShowInQuickBooks.Enabled = True
                        Me.ContextMenu_QuickBooksRecord.Show(Me.lvw_QBRecord, New System.Drawing.Point(e.X, e.Y))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copy To and Move To act on the first selected file only, whereas Delete acts on every
    ''' selected file.
    ''' </summary>
    Private Sub MenuItem_LinkedFiles_CopyTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_LinkedFiles_CopyTo.Click

        If lvw_LinkedFile.SelectedItems.Count > 0 Then
            Me.CopySelectedFile(lvw_LinkedFile.SelectedItems(0))
        End If
    End Sub

    Private Sub MenuItem_LinkedFiles_MoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_LinkedFiles_MoveTo.Click
        If lvw_LinkedFile.SelectedItems.Count > 0 Then
            Me.MoveSelectedFile(lvw_LinkedFile.SelectedItems(0))
        End If
    End Sub

    Private Sub MenuItem_LinkedFiles_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_LinkedFiles_Delete.Click
        If lvw_LinkedFile.SelectedItems.Count > 0 Then
            ' Sized Count - 1 as the upper bound, the array holds exactly Count items. The loop
            ' runs over this copy, so items that DeleteSelectedFile removes from the list or
            ' deselects do not change the set being iterated.
            Dim lvItems(lvw_LinkedFile.SelectedItems.Count - 1) As ListViewItem
            lvw_LinkedFile.SelectedItems.CopyTo(lvItems, 0)
            For Each lvItem As ListViewItem In lvItems
                Me.DeleteSelectedFile(lvItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same path as a double-click: the first selected item's Tag string goes to OpenThisItem.
    ''' </summary>
    Private Sub MenuItem_LinkedFiles_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_LinkedFiles_Open.Click
        Try
            If lvw_LinkedFile.SelectedItems.Count > 0 Then
                OpenThisItem(CStr(lvw_LinkedFile.SelectedItems(0).Tag))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SourceLink")
        End Try

    End Sub

    Private Sub MenuItem_ShowInSourceLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_ShowInSourceLink.Click
        DoShowInSourceLink()
    End Sub

    Private Sub MenuItem_ShowInQuickBooks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_ShowInQuickBooks.Click
        DoShowInQuickBooks()
    End Sub

    ''' <summary>
    ''' Shared by the three filter checkboxes: any toggle updates the filter display and enables
    ''' Refresh.
    ''' </summary>
    Private Sub cbx_Filter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_Filter_IsPaid.CheckedChanged, cbx_Filter_Amount.CheckedChanged, cbx_Filter_TxnDate.CheckedChanged
        UpdateFilterDisplay()
        Me.btn_Refresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs only while the amount filter is checked. Empty text becomes "0"; other text is parsed
    ''' and rounded to two decimals, e.g. "3.14159" becomes "3.14". Text that Double.Parse rejects
    ''' lands in the Catch and is replaced by "0". The rewrite also raises TextChanged.
    ''' </summary>
    Private Sub tbx_Filter_Amount_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbx_Filter_Amount.Leave
        Try
            If Me.cbx_Filter_Amount.Checked Then
                If Me.tbx_Filter_Amount.Text.Length = 0 Then
                    Me.tbx_Filter_Amount.Text = "0"
                Else
                    Me.tbx_Filter_Amount.Text = Math.Round(Double.Parse(Me.tbx_Filter_Amount.Text), 2).ToString()
                End If
                Me.btn_Refresh.Enabled = True
            End If

        Catch ex As Exception
            MsgBox("Invalid amount entered.", MsgBoxStyle.Exclamation, "SourceLink")
            Me.tbx_Filter_Amount.Text = "0"
            Me.btn_Refresh.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Keeps From no later than To: if From is set to the 10th while To is the 5th, To becomes the
    ''' 10th. That assignment raises To's ValueChanged, which then finds the dates in order and
    ''' changes nothing more.
    ''' </summary>
    Private Sub dtp_Filter_From_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_Filter_From.ValueChanged
        Try
            If dtp_Filter_From.Value > dtp_Filter_To.Value Then
                dtp_Filter_To.Value = dtp_Filter_From.Value
            End If
            Me.btn_Refresh.Enabled = True

        Catch ex As Exception
            MsgBox("Invalid date entered.", MsgBoxStyle.Exclamation, "SourceLink")
            ' Resetting From to today raises this handler again, which re-applies the ordering
            ' rule against To.
            dtp_Filter_From.Value = DateTime.Today
            Me.btn_Refresh.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the From handler: a To earlier than From pulls From down to it, e.g. To set to the
    ''' 3rd while From is the 8th makes From the 3rd.
    ''' </summary>
    Private Sub dtp_Filter_To_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_Filter_To.ValueChanged
        Try
            If dtp_Filter_From.Value > dtp_Filter_To.Value Then
                dtp_Filter_From.Value = dtp_Filter_To.Value
            End If
            Me.btn_Refresh.Enabled = True

        Catch ex As Exception
            MsgBox("Invalid date entered.", MsgBoxStyle.Exclamation, "SourceLink")
            dtp_Filter_To.Value = DateTime.Today
            Me.btn_Refresh.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' Any change to the paid-status or amount-comparison selection only enables Refresh.
    ''' </summary>
    Private Sub cbb_Filter_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbb_Filter_IsPaid.SelectedValueChanged, cbb_Filter_AmountComp.SelectedValueChanged
        Me.btn_Refresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Fires on every edit, including the rewrite made when the amount box is left, so Refresh is
    ''' enabled even when rounding leaves the value the same.
    ''' </summary>
    Private Sub tbx_Filter_Amount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbx_Filter_Amount.TextChanged
        Me.btn_Refresh.Enabled = True
    End Sub

End Class
