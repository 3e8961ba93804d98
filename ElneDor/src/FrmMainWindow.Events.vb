' Connects the main window's controls, menus and list context menu to actions, most of which are
' Do-prefixed methods called on the form or methods of the owning FrmSLBase. The owner holds the
' shared state: the linked-item list, the current QBRecordItem, the GeminiConfig, the path mapping
' and the previous/next record history, and nearly every handler reaches it by casting Owner. On
' load the form sets tooltips, shows or hides the debug and quick-guide menu items, and restores
' its saved size. On closing it records size and location, asks the owner about saving, and then
' tells the owner it has closed. A right-click on the list rebuilds the context menu from the item
' type, whether the mapped path exists, the record mode and the after-link settings before the
' menu is shown.
Partial Friend Class FrmMainWindow
  Inherits System.Windows.Forms.Form

  'Form Constants
  Private Const STR_GEMINI_HELP As String = "SourceLinkHelp.chm"
  ''' <summary>
  ''' Joined to the installation path in the same way as the help file name, with the same need for
  ''' a trailing separator on that path.
  ''' </summary>
  Private Const STR_GEMINI_QUICKGUIDE As String = "QuickGuide.chm"

  'Form variable

  'Menu Option Variables

#Region "Form Load & shows"
  ''' <summary>
  ''' Runs once per form instance, before it is first shown. The debug and quick-guide menu items
  ''' take their visibility from bolDebugMode and bolQuickGuide as they stand at this moment, so
  ''' those flags must be set before the form loads.
  ''' </summary>
  Private Sub FrmMainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'Assign ToolTip
    Me.ToolTip_Menu_SaveClear.SetToolTip(pbx_Add, "Add a file link")
    Me.ToolTip_Menu_SaveClear.SetToolTip(pbx_FolderAdd, "Add a folder link")
    Me.ToolTip_Menu_SaveClear.SetToolTip(pbx_Scan, "Scan a new image from scanner")
    Me.ToolTip_Menu_SaveClear.SetToolTip(pbx_Del, "Remove selected item(s)")
    Me.ToolTip_Menu_SaveClear.SetToolTip(pbx_Verify, "Verify the item(s)")
    Me.ToolTip_Menu_SaveClear.SetToolTip(pbx_Save, "Save the linked file(s)")

    ' Visible is set in both branches, so the result does not depend on what the designer left as
    ' the default.
    If Me.bolDebugMode Then
      Me.menuItem_Link_DebugMode.Visible = True
    Else
      Me.menuItem_Link_DebugMode.Visible = False
    End If

    If Me.bolQuickGuide Then
      Me.menuItem_Help_QuickGuide.Visible = True
    Else
      Me.menuItem_Help_QuickGuide.Visible = False
    End If

    ' Cleared on every load so a new window starts out not scanning, whatever value the field held
    ' before.
    Me.bolScanInProgress = False

    ' Loading scales the form by its font against AutoScaleBaseSize; the saved size is put back, or
    ' each new main window would open wider than the one before.
    Me.Width = CType(Me.Owner, FrmSLBase).GetGeminiConfig().SLMainWidth
    ' Owner must be a FrmSLBase before the form loads: a null Owner makes the GetGeminiConfig call
    ' throw, and an Owner of another type makes the CType throw. The same holds for every other
    ' handler that casts Owner.
    Me.Height = CType(Me.Owner, FrmSLBase).GetGeminiConfig().SLMainHeight
  End Sub

  ''' <summary>
  ''' Only the change from hidden to visible calls UpdateFrmMainWindowDisplay; hiding the window
  ''' does nothing, so the display is redrawn each time the window is shown again.
  ''' </summary>
  Private Sub FrmMainWindow_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    If Me.Visible Then
      UpdateFrmMainWindowDisplay()
    End If
  End Sub
#End Region

#Region "Form Closing sub"
  ''' <summary>
  ''' Size and location are stored before the owner's save prompt, so they are kept whatever the
  ''' user answers. This handler never sets e.Cancel, so the prompt cannot stop the window from
  ''' closing.
  ''' </summary>
  Private Sub FrmMainWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    UpdateMainFormSizeAndLoc()

    DirectCast(Owner, FrmSLBase).DoAskSaveOrNot(False)
  End Sub

  ''' <summary>
  ''' Raised after Closing has finished, so the owner is told about the close only once the size has
  ''' been stored and the save question answered.
  ''' </summary>
  Private Sub FrmMainWindow_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
    DirectCast(Owner, FrmSLBase).CloseFrmMainWindow()
  End Sub
#End Region

#Region "Form events"
  ''' <summary>
  ''' Lets other code reach the owner's linked-item list through this form; it returns exactly what
  ''' GetListofLinkedFile returns.
  ''' </summary>
  Friend Function GetListOfLinkedDoc() As ListOfLinkedItems
    Dim objList As ListOfLinkedItems

    objList = CType(Owner, FrmSLBase).GetListofLinkedFile()
    Return objList
  End Function
#End Region

#Region "ListView SelectedIndexChanged Sub"
  ''' <summary>
  ''' Keeps only selectable rows selected: every selected row whose index IsThereData rejects is
  ''' deselected at once. Row indices in lvw_List are used directly as indices into the owner's
  ''' list, so the two must stay in the same order and length.
  ''' </summary>
  Private Sub lvw_List_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw_List.SelectedIndexChanged
    Dim intItemIndex As Integer
    Dim oneList As ListOfLinkedItems

    'This prevent the error that happen during reset list
    If Me.lvw_List.SelectedIndices Is Nothing Then Exit Sub

    ' An empty selection needs no filtering, so that branch does nothing.
    If Me.lvw_List.SelectedIndices.Count = 0 Then

    Else
      oneList = CType(Owner, FrmSLBase).GetListofLinkedFile

      ' The selected indices are copied before the loop, so each pass maps back to a row
      ' through that copy even as rows are deselected.
      Dim arrSelected(Me.lvw_List.SelectedIndices.Count - 1) As Integer
      Me.lvw_List.SelectedIndices.CopyTo(arrSelected, 0)
      For intscan As Integer = 0 To arrSelected.Length - 1
        intItemIndex = arrSelected(intscan)
        ' Selected takes the result directly. For example, with rows 0, 2 and 3 selected and
        ' IsThereData(2) False, row 2 is deselected and rows 0 and 3 stay selected.
        Me.lvw_List.Items(intItemIndex).Selected = oneList.IsThereData(intItemIndex)
      Next
    End If
  End Sub
#End Region

#Region "ContextMenu_ListChanged Sub"
  ''' <summary>
  ''' Enables email-with-record for the six document record modes listed and for _Empty_; every
  ''' other mode, including _NotFound_ and the error modes, disables it. Called from
  ''' lvw_List_MouseUp before the context menu is shown, so the item always matches the record
  ''' current at that moment.
  ''' </summary>
  Private Sub EmailRecordMenuEnable()
    Dim objQBRecordItem As QBRecordItem

    objQBRecordItem = CType(Owner, FrmSLBase).GetQBRecordItem

    ' VB's Or does not short-circuit, so GetQBRecordMode is called for every comparison each time
    ' this runs, seven calls in all.
    If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ Then

      Me.MenuItem_Context_Email_WithRecord.Enabled = True
    Else
      Me.MenuItem_Context_Email_WithRecord.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Double-clicking a row does the same thing as the context menu's open command.
  ''' </summary>
  Private Sub lvw_List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw_List.DoubleClick
    'open the item
    Me.DoLaunchSelectedItem()
  End Sub

  ''' <summary>
  ''' Builds the context menu for the current selection and shows it at the mouse point. With one
  ''' row selected, the menu depends on whether EnableTurboFolder or EnableAfterLinkOption is on,
  ''' whether the row is a file or a folder link, and whether its mapped path exists on disk. With
  ''' several rows a reduced menu is shown, and with none nothing is shown. Many branches set only
  ''' some items, so items they leave alone keep the state the previous menu gave them.
  ''' </summary>
  Private Sub lvw_List_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw_List.MouseUp
    'Capture the mouse right click.
    If e.Button = MouseButtons.Right And e.Clicks = 1 Then 'for some reason, button.right and clicks=1 will cause this issue happen twice.

      ' The same guard against a missing selection collection that lvw_List_SelectedIndexChanged
      ' uses.
      If Me.lvw_List.SelectedIndices Is Nothing Then Exit Sub

      ' Runs before the count check, so email-with-record reflects the current record for single
      ' and multiple selections alike.
      Me.EmailRecordMenuEnable()
      If Me.lvw_List.SelectedIndices.Count = 1 Then

        'If only one item been selected
        Dim intListIndex As Integer = Me.lvw_List.SelectedIndices(0)
        Dim objList As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile
        Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig

        'Setup context menu for a file link
        If objConfig.EnableTurboFolder = True Or _
           objConfig.EnableAfterLinkOption = True Then

          'This configuration has been enabled, so we will do everything here

          'If selected item is file
          If objList.GetItemType(intListIndex) = ListOfLinkedItems.LinkType.File Then
            'Set the text
            Me.MenuItem_Context_OpenItem.Text = "Open this file"
            Me.MenuItem_Context_Email.Text = "Email this file"

            'Hide the CopyTo / MoveTo menu
            Me.MenuItem_Context_CopyTo.Enabled = False
            Me.MenuItem_Context_CopyTo.Visible = False
            Me.MenuItem_Context_MoveTo.Enabled = False
            Me.MenuItem_Context_MoveTo.Visible = False
            Me.MenuItem_Context_SP3.Visible = False

            ' The stored path goes through GetReplacedPath before the existence check, so the file
            ' is looked for at its mapped location rather than at the raw stored path.
            If FileManager.FileExist(CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(objList.GetFullPath(intListIndex))) Then

              'Set the full enable
              Me.MenuItem_Context_OpenItem.Enabled = True
              Me.MenuItem_Context_Email.Enabled = True
              ' Only the item texts change with the setting; both settings use the same three
              ' final-location items and the same handlers.
              If objConfig.EnableTurboFolder = True Then
                Me.MenuItem_Context_CopyToFinalLoc.Text = "Copy To TurboFolder"
                Me.MenuItem_Context_MoveToFinalLoc.Text = "Move To TurboFolder"
              ElseIf objConfig.EnableAfterLinkOption = True Then
                Me.MenuItem_Context_CopyToFinalLoc.Text = "Copy To Save Location"
                Me.MenuItem_Context_MoveToFinalLoc.Text = "Move To Save Location"
              End If

              ' Without a usable record (empty, not found, error or no permission), all three
              ' final-location items and their separator are hidden, so no copy or move choice is
              ' offered for the row.
              If CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._UnexpectedError_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._InsufficientPermission_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ Then

                Me.MenuItem_Context_CopyToFinalLoc.Enabled = False
                Me.MenuItem_Context_CopyToFinalLoc.Visible = False

                Me.MenuItem_Context_MoveToFinalLoc.Enabled = False
                Me.MenuItem_Context_MoveToFinalLoc.Visible = False

                Me.MenuItem_Context_LeaveTheFileAsIs.Enabled = False
                Me.MenuItem_Context_LeaveTheFileAsIs.Visible = False
                Me.MenuItem_Context_SP3.Visible = False

              ElseIf objConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles Then

                Me.MenuItem_Context_CopyToFinalLoc.Enabled = False
                Me.MenuItem_Context_CopyToFinalLoc.Visible = False

                Me.MenuItem_Context_MoveToFinalLoc.Enabled = False
                Me.MenuItem_Context_MoveToFinalLoc.Visible = False

                Me.MenuItem_Context_LeaveTheFileAsIs.Enabled = False
                Me.MenuItem_Context_LeaveTheFileAsIs.Visible = False
                Me.MenuItem_Context_SP3.Visible = False

              ElseIf objConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection Then

                Me.MenuItem_Context_CopyToFinalLoc.Enabled = True
                Me.MenuItem_Context_CopyToFinalLoc.Visible = True

                Me.MenuItem_Context_MoveToFinalLoc.Enabled = True
                Me.MenuItem_Context_MoveToFinalLoc.Visible = True

                Me.MenuItem_Context_LeaveTheFileAsIs.Enabled = True
                Me.MenuItem_Context_LeaveTheFileAsIs.Visible = True
                Me.MenuItem_Context_SP3.Visible = True

                If objList.GetAfterSaveOptionByIndex(intListIndex) = ListOfLinkedItems.AfterSaveOption.CopyTo Then
                  Me.MenuItem_Context_CopyToFinalLoc.Checked = True
                  Me.MenuItem_Context_MoveToFinalLoc.Checked = False
                  Me.MenuItem_Context_LeaveTheFileAsIs.Checked = False
                ElseIf objList.GetAfterSaveOptionByIndex(intListIndex) = ListOfLinkedItems.AfterSaveOption.MoveTo Then
                  Me.MenuItem_Context_CopyToFinalLoc.Checked = False
                  Me.MenuItem_Context_MoveToFinalLoc.Checked = True
                  Me.MenuItem_Context_LeaveTheFileAsIs.Checked = False
                ElseIf objList.GetAfterSaveOptionByIndex(intListIndex) = ListOfLinkedItems.AfterSaveOption.Unchange Then
                  Me.MenuItem_Context_CopyToFinalLoc.Checked = False
                  Me.MenuItem_Context_MoveToFinalLoc.Checked = False
                  Me.MenuItem_Context_LeaveTheFileAsIs.Checked = True
                End If

              End If

              ' Properties is enabled whatever the record mode or after-link selection, as long as
              ' the file exists.
              Me.MenuItem_Context_Properties.Enabled = True

            Else
              Me.MenuItem_Context_OpenItem.Enabled = False
              Me.MenuItem_Context_Email.Enabled = False
              Me.MenuItem_Context_CopyTo.Enabled = False
              Me.MenuItem_Context_MoveTo.Enabled = False

              Me.MenuItem_Context_Properties.Enabled = True
            End If

            'If selected item is folder
          ElseIf objList.GetItemType(intListIndex) = ListOfLinkedItems.LinkType.Folder Then
            Me.MenuItem_Context_OpenItem.Text = "Open this folder"
            Me.MenuItem_Context_Email.Text = "Email this folder"

            If FileManager.DirectoryExist(CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(objList.GetFullPath(intListIndex))) Then
              Me.MenuItem_Context_OpenItem.Enabled = True
              Me.MenuItem_Context_Email.Enabled = False
              Me.MenuItem_Context_CopyTo.Enabled = False
              Me.MenuItem_Context_CopyTo.Visible = False
              Me.MenuItem_Context_MoveTo.Enabled = False
              Me.MenuItem_Context_MoveTo.Visible = False

              Me.MenuItem_Context_CopyToFinalLoc.Enabled = False
              Me.MenuItem_Context_CopyToFinalLoc.Visible = True
              Me.MenuItem_Context_MoveToFinalLoc.Enabled = False
              Me.MenuItem_Context_MoveToFinalLoc.Visible = True
              Me.MenuItem_Context_LeaveTheFileAsIs.Enabled = False
              Me.MenuItem_Context_LeaveTheFileAsIs.Visible = False
              Me.MenuItem_Context_Properties.Enabled = True
            Else
              Me.MenuItem_Context_OpenItem.Enabled = False
              Me.MenuItem_Context_Email.Enabled = False
              Me.MenuItem_Context_CopyTo.Enabled = False
              Me.MenuItem_Context_CopyTo.Visible = False
              Me.MenuItem_Context_MoveTo.Enabled = False
              Me.MenuItem_Context_MoveTo.Visible = False

              Me.MenuItem_Context_CopyToFinalLoc.Enabled = False
              Me.MenuItem_Context_CopyToFinalLoc.Visible = True
              Me.MenuItem_Context_MoveToFinalLoc.Enabled = False
              Me.MenuItem_Context_MoveToFinalLoc.Visible = True
              Me.MenuItem_Context_LeaveTheFileAsIs.Enabled = False
              Me.MenuItem_Context_LeaveTheFileAsIs.Visible = True
              Me.MenuItem_Context_Properties.Enabled = True
            End If

          End If
        Else
          'This configuration has been disabled

          'Hide the SaveTo Option
          Me.MenuItem_Context_CopyToFinalLoc.Enabled = False
          Me.MenuItem_Context_CopyToFinalLoc.Visible = False
          Me.MenuItem_Context_MoveToFinalLoc.Enabled = False
          Me.MenuItem_Context_MoveToFinalLoc.Visible = False
          Me.MenuItem_Context_LeaveTheFileAsIs.Enabled = False
          Me.MenuItem_Context_LeaveTheFileAsIs.Visible = False
          Me.MenuItem_Context_SP3.Visible = False

          'If selected item is file
          If objList.GetItemType(intListIndex) = ListOfLinkedItems.LinkType.File Then
            Me.MenuItem_Context_OpenItem.Text = "Open this file"
            Me.MenuItem_Context_Email.Text = "Email this file"

            ' Uses the same mapped-path existence check as the enabled configuration; in this
            ' configuration Copy To and Move To are hidden for every file row, whether the file is
            ' present or missing.
            If FileManager.FileExist(CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(objList.GetFullPath(intListIndex))) Then

              Me.MenuItem_Context_OpenItem.Enabled = True
              Me.MenuItem_Context_Email.Enabled = True

              If CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._UnexpectedError_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._InsufficientPermission_ Or _
                 CType(Me.Owner, FrmSLBase).GetQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ Then

                Me.MenuItem_Context_CopyTo.Enabled = False
                Me.MenuItem_Context_CopyTo.Visible = False

                Me.MenuItem_Context_MoveTo.Enabled = False
                Me.MenuItem_Context_MoveTo.Visible = False
              Else

                Me.MenuItem_Context_CopyTo.Enabled = False
                Me.MenuItem_Context_CopyTo.Visible = False

                Me.MenuItem_Context_MoveTo.Enabled = False
                Me.MenuItem_Context_MoveTo.Visible = False
              End If

              Me.MenuItem_Context_Properties.Enabled = True
            Else
              Me.MenuItem_Context_OpenItem.Enabled = False
              Me.MenuItem_Context_Email.Enabled = False
              Me.MenuItem_Context_CopyTo.Enabled = False
              Me.MenuItem_Context_CopyTo.Visible = False

              Me.MenuItem_Context_MoveTo.Enabled = False
              Me.MenuItem_Context_MoveTo.Visible = False

              Me.MenuItem_Context_Properties.Enabled = True
            End If

            'If selected item is folder
          ElseIf objList.GetItemType(intListIndex) = ListOfLinkedItems.LinkType.Folder Then
            Me.MenuItem_Context_OpenItem.Text = "Open this folder"
            Me.MenuItem_Context_Email.Text = "Email this folder"

            If FileManager.DirectoryExist(CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(objList.GetFullPath(intListIndex))) Then
              Me.MenuItem_Context_OpenItem.Enabled = True
              Me.MenuItem_Context_Email.Enabled = False
              Me.MenuItem_Context_CopyTo.Enabled = False
              Me.MenuItem_Context_MoveTo.Enabled = False
              Me.MenuItem_Context_Properties.Enabled = True
            Else
              Me.MenuItem_Context_OpenItem.Enabled = False
              Me.MenuItem_Context_Email.Enabled = False
              Me.MenuItem_Context_CopyTo.Enabled = False
              Me.MenuItem_Context_MoveTo.Enabled = False
              Me.MenuItem_Context_Properties.Enabled = True
            End If

          End If

        End If

        ' MouseEventArgs coordinates are relative to lvw_List, which is why the menu is shown with
        ' the list as its control.
        Me.ContextMenu_SL.Show(Me.lvw_List, New Point(e.X, e.Y))

      ElseIf Me.lvw_List.SelectedIndices.Count > 1 Then

        'Setup context menu for mutiple selection
        Me.MenuItem_Context_OpenItem.Text = "Open this item"
        Me.MenuItem_Context_OpenItem.Enabled = False
        Me.MenuItem_Context_Email.Text = "Email this item"
        Me.MenuItem_Context_Email.Enabled = True

        Me.MenuItem_Context_CopyTo.Enabled = False
        Me.MenuItem_Context_MoveTo.Enabled = False

        Me.MenuItem_Context_Properties.Enabled = False 'Disable for user who select multiple files

        Me.ContextMenu_SL.Show(Me.lvw_List, New Point(e.X, e.Y))

      End If

    End If
  End Sub
#End Region

#Region "Picturebox MouseMove Events"
  ''' <summary>
  ''' One handler gives all ten toolbar picture boxes a hover highlight by casting sender; the
  ''' MouseLeave handler below undoes it.
  ''' </summary>
  Private Sub pbx_Add_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbx_Add.MouseEnter, pbx_FolderAdd.MouseEnter, pbx_Del.MouseEnter, pbx_Scan.MouseEnter, pbx_Verify.MouseEnter, pbx_Save.MouseEnter, pbx_Show.MouseEnter, pbx_MyNote_Off.MouseEnter, pbx_MyNote_On.MouseEnter, pbx_MyNote_Hot.MouseEnter
    CType(sender, PictureBox).BackColor = Color.Gainsboro
  End Sub

  ''' <summary>
  ''' Going back to Transparent shows the parent's background again. This handler's list of boxes
  ''' must match the MouseEnter list, or a box would stay highlighted after the mouse leaves.
  ''' </summary>
  Private Sub pbx_Add_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbx_Add.MouseLeave, pbx_FolderAdd.MouseLeave, pbx_Del.MouseLeave, pbx_Scan.MouseLeave, pbx_Verify.MouseLeave, pbx_Save.MouseLeave, pbx_Show.MouseLeave, pbx_MyNote_Off.MouseLeave, pbx_MyNote_On.MouseLeave, pbx_MyNote_Hot.MouseLeave
    CType(sender, PictureBox).BackColor = Color.Transparent
  End Sub
#End Region

#Region "Picturebox MouseClick Event"
  ''' <summary>
  ''' Toolbar boxes act on MouseUp with the left button only, so right and middle clicks do nothing;
  ''' this box shows the current record, the same action as menuItem_File_ShowInQB.
  ''' </summary>
  Private Sub pbx_Show_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_Show.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoShowQBRecord()
    End If
  End Sub

  'Add file link
  Private Sub pbx_Add_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_Add.MouseUp
    ' Same action as menuItem_Link_AddLink, so the toolbar and the Link menu behave alike.
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoAddNewFileLink()
    End If
  End Sub

  Private Sub pbx_FolderAdd_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_FolderAdd.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoAddNewFolderLink()
    End If
  End Sub

  Private Sub pbx_Del_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_Del.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoDeleteLink()
    End If
  End Sub

  Private Sub pbx_Scan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_Scan.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoScanIn()
    End If
  End Sub

  Private Sub pbx_Verify_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_Verify.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoVerify()
    End If
  End Sub

  Private Sub pbx_Save_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_Save.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoSaveLinkedFiles()
    End If
  End Sub

  ''' <summary>
  ''' All three MyNote boxes run DoShowMyNote, so whichever of them is showing behaves the same when
  ''' clicked.
  ''' </summary>
  Private Sub pbx_MyNote_On_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_MyNote_On.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoShowMyNote()
    End If
  End Sub

  Private Sub pbx_MyNote_Off_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_MyNote_Off.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoShowMyNote()
    End If
  End Sub

  Private Sub pbx_MyNote_Hot_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbx_MyNote_Hot.MouseUp
    If e.Button.Equals(MouseButtons.Left) Then
      Me.DoShowMyNote()
    End If
  End Sub
#End Region

#Region "Navigate Button Events"
  ''' <summary>
  ''' Record navigation belongs entirely to the owner, which keeps the previous and next history
  ''' whose counts appear in the debug report.
  ''' </summary>
  Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
    CType(Me.Owner, FrmSLBase).OpenPreviousQBRecord()
  End Sub

  ''' <summary>
  ''' Refresh reverts the window with DoRevert, the same action as menuItem_Link_Refresh.
  ''' </summary>
  Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
    DoRevert()
  End Sub

  Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
    CType(Me.Owner, FrmSLBase).OpenNextQBRecord()
  End Sub
#End Region

#Region "MenuItem Events"
  Private Sub menuItem_File_New_WithQBRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_File_New_WithQBRecord.Click
    DoOpenWithNewQBRecord()
  End Sub

  Private Sub menuItem_File_New_WithExistingQBRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_File_New_WithExistingQBRecord.Click
    DoOpenWithExistingQBRecord()
  End Sub

  ''' <summary>
  ''' Close raises Closing and then Closed, so exiting from the menu also stores size and location,
  ''' asks about saving and notifies the owner.
  ''' </summary>
  Private Sub menuItem_File_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_File_Exit.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' The Link menu items call the same Do methods as the toolbar boxes, so both paths share one
  ''' implementation.
  ''' </summary>
  Private Sub menuItem_Link_AddLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_AddLink.Click
    Me.DoAddNewFileLink()
  End Sub

  Private Sub menuItem_Link_AddFolderLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_AddFolderLink.Click
    Me.DoAddNewFolderLink()
  End Sub

  Private Sub menuItem_Link_ScanIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_ScanIn.Click
    Me.DoScanIn()
  End Sub

  Private Sub menuItem_Link_DelLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_DelLink.Click
    Me.DoDeleteLink()
  End Sub

  Private Sub menuItem_Link_Verify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_Verify.Click
    Me.DoVerify()
  End Sub

  Private Sub menuItem_Link_SaveAndClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_SaveAndClear.Click
    Me.DoSaveLinkedFiles()
  End Sub

  Private Sub menuItem_Option_Configuration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Option_Configuration.Click
    Me.DoShowConfig()
  End Sub

  Private Sub menuItem_Option_ReLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Option_ReLink.Click
    Me.DoReLink()
  End Sub

  Private Sub menuItem_Option_FilePathMapping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItem_Option_FilePathMapping.Click
    DoFilePathMapping()
  End Sub

  ''' <summary>
  ''' Flips the stored setting first and then reads it back for TopMost and the check mark, so the
  ''' form, the menu and the config agree. For example, a stored False becomes True, the window goes
  ''' topmost and the item is checked. SaveUpdatedConfig then writes the change out at once.
  ''' </summary>
  Private Sub menuItem_Option_AlwaysOnTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItem_Option_AlwaysOnTop.Click

    Dim objConfig As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig

    objConfig.SetAlwaysTopMost(Not objConfig.GetAlwaysTopMost)

    Me.TopMost = objConfig.GetAlwaysTopMost

    Me.menuItem_Option_AlwaysOnTop.Checked = objConfig.GetAlwaysTopMost

    CType(Me.Owner, FrmSLBase).SaveUpdatedConfig()

  End Sub

  Private Sub MenuItem_Help_AboutGemini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItem_Help_AboutGemini.Click
    Me.DoShowAbout()
  End Sub

  Private Sub menuItem_File_ShowInQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_File_ShowInQB.Click
    Me.DoShowQBRecord()
  End Sub

  Private Sub menuItem_Link_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_Refresh.Click
    DoRevert()
  End Sub

  ''' <summary>
  ''' Builds one plain-text report of the window sizes, config summary, linked items with their
  ''' after-save targets, removed items, the current record and the navigation counts, and shows it
  ''' in a message box. This can only be reached when bolDebugMode made the menu item visible at
  ''' load.
  ''' </summary>
  Private Sub menuItem_Link_DebugMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Link_DebugMode.Click

    Dim intpos As Integer

    Dim objRecord As QBRecordItem
    Dim objList As ListOfLinkedItems

    objRecord = CType(Me.Owner, FrmSLBase).GetQBRecordItem
    objList = CType(Me.Owner, FrmSLBase).GetListofLinkedFile

    'Debug Mode
    Dim strMSG As String

    'For general testing purpose
    strMSG = "- General -" & vbCrLf
    strMSG = strMSG & "Detail window size: " & Me.Size.ToString & vbCrLf
    strMSG = strMSG & "Client size: " & Me.ClientSize.ToString & vbCrLf & vbCrLf

    'Configuration
    strMSG = strMSG & "- Configuration -" & vbCrLf
    strMSG = strMSG & CType(Me.Owner, FrmSLBase).GetGeminiConfig.ConfigSummary & vbCrLf

    'List
    strMSG = strMSG & "- List -" & vbCrLf
    strMSG = strMSG & "Number of links: " & objList.GetNumberofFiles.ToString & vbCrLf
    strMSG = strMSG & "Max Number: " & objList.GetMaxLinkNumber.ToString & vbCrLf
    strMSG = strMSG & "Everchanged Flag: " & objList.GetEverChanged.ToString & vbCrLf
    ' The bounds come from GetNumberofFiles, so an empty list adds no lines. Only CopyTo and
    ' MoveTo rows get a second, indented line with their target path.
    For intpos = 0 To objList.GetNumberofFiles - 1
      strMSG = strMSG & intpos.ToString & ": " & objList.GetFullPath(intpos) & vbCrLf
      If objList.GetAfterSaveOptionByIndex(intpos) = ListOfLinkedItems.AfterSaveOption.CopyTo Then
        strMSG = strMSG & "        Copy To: " & objList.GetAfterSavePathByIndex(intpos) & vbCrLf
      ElseIf objList.GetAfterSaveOptionByIndex(intpos) = ListOfLinkedItems.AfterSaveOption.MoveTo Then
        strMSG = strMSG & "        Move To: " & objList.GetAfterSavePathByIndex(intpos) & vbCrLf
      End If
    Next

    strMSG = strMSG & "Number of Removed links: " & objList.GetNumberOfRemovedItems.ToString & vbCrLf
    ' Removed links are numbered from zero on their own, separately from the current links above.
    For intpos = 0 To objList.GetNumberOfRemovedItems - 1
      strMSG = strMSG & intpos.ToString & ": " & objList.GetRemovedFileFullPath(intpos) & vbCrLf
    Next intpos

    'Record
    strMSG = strMSG & vbCrLf
    strMSG = strMSG & "- QBRecord -" & vbCrLf
    strMSG = strMSG & objRecord.GetQBRecordMode.ToString & vbCrLf
    strMSG = strMSG & objRecord.GetDetailInfo & vbCrLf
    ' The root name and ListID appear only when the ListID is non-empty; .Length is read directly,
    ' so GetRootEntityListID must not return Nothing.
    If objRecord.GetRootEntityListID.Length > 0 Then
      strMSG = strMSG & "Root Name: " & objRecord.GetRootEntityName & vbCrLf
      strMSG = strMSG & "Root ListID: " & objRecord.GetRootEntityListID & vbCrLf
    End If

    strMSG = strMSG & "DataExt: " & objRecord.GetIsThereDataExt.ToString & vbCrLf

    'Prev/Next
    strMSG = strMSG & vbCrLf
    strMSG = strMSG & "- Prev / Next -" & vbCrLf
    strMSG = strMSG & "Number of Previous QBRecord: " & CType(Me.Owner, FrmSLBase).GetNumberOfPrevQBItem.ToString & vbCrLf
    ' The previous record is read only when the count is above zero, so GetPrevQBRecord is never
    ' called on an empty history; the next record below is guarded the same way.
    If CType(Me.Owner, FrmSLBase).GetNumberOfPrevQBItem > 0 Then
      strMSG = strMSG & "Previous QBRecord: " & CType(Me.Owner, FrmSLBase).GetPrevQBRecord().ToString & vbCrLf
    End If

    strMSG = strMSG & "Number of Next QBRecord: " & CType(Me.Owner, FrmSLBase).GetNumberOfNextQBItem.ToString & vbCrLf
    If CType(Me.Owner, FrmSLBase).GetNumberOfNextQBItem > 0 Then
      strMSG = strMSG & "Next QBRecord: " & CType(Me.Owner, FrmSLBase).GetNextQBRecord().ToString & vbCrLf
    End If

    ' Style 0 shows the message box with only an OK button.
    MsgBox(strMSG, 0, Nothing)

  End Sub

  ''' <summary>
  ''' Builds the guide path by plain concatenation, checks the file exists and launches it through
  ''' the shell. A missing file shows a notice instead of raising an error.
  ''' </summary>
  Private Sub menuItem_Help_QuickGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Help_QuickGuide.Click

    Dim objConfig As GeminiConfig
    Dim strQuickGuide As String

    objConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig

    strQuickGuide = objConfig.GetInstalltionPath & STR_GEMINI_QUICKGUIDE
    If System.IO.File.Exists(strQuickGuide) Then
      FileManager.LaunchShell(strQuickGuide)
    Else
      ShowSmallNoticeWindow("Could not find QuickGuide file. Please reinstall SourceLink.")
    End If
  End Sub

  ''' <summary>
  ''' Works the same way as the quick guide handler, using STR_GEMINI_HELP as the file name.
  ''' </summary>
  Private Sub menuItem_Help_GeminiHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Help_GeminiHelp.Click
    Dim objConfig As GeminiConfig
    Dim strHelpPath As String

    objConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig

    strHelpPath = objConfig.GetInstalltionPath & STR_GEMINI_HELP

    If System.IO.File.Exists(strHelpPath) Then
      FileManager.LaunchShell(strHelpPath)
    Else
      ShowSmallNoticeWindow("Could not find Help file. Please reinstall SourceLink.")
    End If
  End Sub

  Private Sub menuItem_File_Print_PrintSummary_Click(sender As System.Object, e As System.EventArgs) Handles menuItem_File_Print_PrintSummary.Click
    DoPrintSummary()
  End Sub

  Private Sub menuItem_File_DisplayMyNote_Click(sender As System.Object, e As System.EventArgs) Handles menuItem_File_DisplayMyNote.Click
    Me.DoShowMyNote()
  End Sub

  ''' <summary>
  ''' The hot list window is opened by the owner rather than by this form.
  ''' </summary>
  Private Sub menuItem_File_ShowHotList_Click(sender As System.Object, e As System.EventArgs) Handles menuItem_File_ShowHotList.Click
    CType(Owner, FrmSLBase).ShowHighPriorityNoteList()
  End Sub
#End Region

#Region "Context Menu Events"
  Private Sub MenuItem_Context_OpenItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Context_OpenItem.Click
    Me.DoLaunchSelectedItem()
  End Sub

  Private Sub MenuItem_Context_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Context_Delete.Click
    DoDeleteLink()
  End Sub

  Private Sub MenuItem_Context_CopyTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Context_CopyTo.Click

  End Sub

  Private Sub MenuItem_Context_MoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Context_MoveTo.Click

  End Sub

  Private Sub MenuItem_Context_Properties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Context_Properties.Click
    DoShowProperties()
  End Sub

  ''' <summary>
  ''' True asks for the current record to be attached along with the selected links. Whether this
  ''' item can be clicked was decided by EmailRecordMenuEnable when the menu was built.
  ''' </summary>
  Private Sub MenuItem_Context_Email_WithRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Context_Email_WithRecord.Click
    DoCreateEmailWithSelectedLinks(True)
  End Sub

  ''' <summary>
  ''' Same action as the item above, with False so only the selected links go into the email.
  ''' </summary>
  Private Sub MenuItem_Context_Email_WithoutRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Context_Email_WithoutRecord.Click
    DoCreateEmailWithSelectedLinks(False)
  End Sub
#End Region

#Region "Option Menu Item Event"
  Private Sub menuItem_File_TurboFolder_Viewer_Click(sender As System.Object, e As System.EventArgs) Handles menuItem_File_TurboFolder_Viewer.Click
    Me.DoShowTurboFolderViewer()
  End Sub

  Private Sub menuItem_File_Print_PrintALL_Click(sender As System.Object, e As System.EventArgs) Handles menuItem_File_Print_PrintALL.Click
    DoPrintALL()
  End Sub

  ''' <summary>
  ''' Both branches call DoCreateEmailAllLinksWithRecord; for a mode outside the six document types,
  ''' a notice is shown first. Unlike EmailRecordMenuEnable, _Empty_ is not in this list, so an
  ''' empty record also gets the notice.
  ''' </summary>
  Private Sub menuItem_File_EmailAllWithRecord_Click(sender As System.Object, e As System.EventArgs) Handles menuItem_File_EmailAllWithRecord.Click
    Dim objQBRecordItem As QBRecordItem

    objQBRecordItem = CType(Me.Owner, FrmSLBase).GetQBRecordItem

    If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Or _
       objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Then

      Me.DoCreateEmailAllLinksWithRecord()
    Else
      ShowNoticeWindow("Record not supported: " & ControlChars.CrLf & "Only linked files will be attached to email.", "Record Not Supported")
      Me.DoCreateEmailAllLinksWithRecord()
    End If
  End Sub
#End Region

End Class
