Partial Friend Class FrmFilePathMapping

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private Sub FrmFilePathMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Initialize Listview columns
		Me.lvw_Condition.Columns.Clear()
		' The hidden zero-width first column holds each item's own text, so the rules sit in
		' SubItems 1 and 2. This replaces the designer's columns, and each visible column is half
		' the list width minus 4. For example, a width of 240 gives 118.
		Me.lvw_Condition.Columns.Add("", 0, HorizontalAlignment.Right)
		Me.lvw_Condition.Columns.Add("Change From", CInt((Me.lvw_Condition.Width - 4) / 2), HorizontalAlignment.Left)
		Me.lvw_Condition.Columns.Add("Change To", CInt((Me.lvw_Condition.Width - 4) / 2), HorizontalAlignment.Left)

		' Get the current values and update
		Call UpdateFilePathMapping()

		' Loading the stored rules does not count as a change, so Apply starts disabled.
		Me.btn_Apply.Enabled = False
	End Sub

	''' <summary>
	''' Cancel button has been clicked. The contents will be discard and this window gets closed.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
		' Nothing is saved here, but rules already saved with Apply are kept.
		Me.Visible = False

		' Owner is MDI bar
		Me.Owner.Activate()
		Me.Close()
	End Sub

	''' <summary>
	''' Apply button has been clicked. Save the contents.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Apply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Apply.Click
		Try
			DoSaveFilePathMappingCondition()
			' This is reached only after a successful save, so Apply stays enabled when saving
			' fails.
			Me.btn_Apply.Enabled = False

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-211]")
		End Try
	End Sub

	''' <summary>
	''' OK button has been clicked. Save the contents and the thie window gets closed.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_OK.Click
		Try
			Call DoSaveFilePathMappingCondition()
			Me.Visible = False

			' Owner is MDI bar 
			CType(Me.Owner, FrmSLBase).UpdateGeminiWindowForFilePathMapping()
			Me.Close()

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-221]")
			' The dialog closes even when saving failed, so any unsaved edits are lost after the
			' notice.
			Me.Close()
		End Try
	End Sub

	''' <summary>
	''' Add button has been clicked. New row needs to be added.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Add.Click
		Try
			' Verify contents
			If Me.tbx_From.Text.Length = 0 Then
				Exit Sub
			ElseIf (Me.tbx_From.Text.EndsWith("\") = True) And (Me.tbx_To.Text.EndsWith("\") = False) Then
				Call ShowNoticeWindow("Invalid entry:" & Chr(13) & Chr(10) & "If 'Change From' has '\' at the end, 'Change To' should have it at the end, too.")
				Exit Sub
			End If

			' Add new row
			If Me.lvw_Condition.SelectedIndices.Count = 1 Then
				If Me.lvw_Condition.SelectedIndices.Item(0) <> -1 Then
					Call DoEditItem(Me.lvw_Condition.SelectedItems.Item(0))
				Else
					Call DoAddItem()
				End If
			Else
				Call DoAddItem()
			End If

			Me.tbx_From.ResetText()
			Me.tbx_To.ResetText()
			' Any successful add or edit marks the rules as unsaved.
			Me.btn_Apply.Enabled = True

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-231]")
		End Try
	End Sub

	''' <summary>
	''' Selected item will be changed.
	''' </summary>
	''' <param name="objListViewItem"></param>
	''' <remarks></remarks>
	Private Sub DoEditItem(ByVal objListViewItem As System.Windows.Forms.ListViewItem)
		objListViewItem.SubItems.Item(1).Text = Me.tbx_From.Text
		objListViewItem.SubItems.Item(2).Text = Me.tbx_To.Text
	End Sub

	''' <summary>
	''' New item will be added at the end of string list.
	''' </summary>
	''' <remarks></remarks>
	Private Sub DoAddItem()
		Dim objListViewItem As System.Windows.Forms.ListViewItem

		objListViewItem = New System.Windows.Forms.ListViewItem
		objListViewItem.UseItemStyleForSubItems = False
		' A new ListViewItem already has SubItem 0, so these two calls put From at index 1 and To
		' at index 2, which every other method here reads.
		objListViewItem.SubItems.Add(Me.tbx_From.Text)
		objListViewItem.SubItems.Add(Me.tbx_To.Text)

		Me.lvw_Condition.Items.Add(objListViewItem)
	End Sub

	''' <summary>
	''' All contents in the listview object will be updated with the contents in the object.
	''' </summary>
	''' <remarks></remarks>
	Private Sub UpdateFilePathMapping()
		Dim objFilePathMappingCondition As FilePathMappingCondition
		Dim nLoop As Integer
		Dim objListViewItem As System.Windows.Forms.ListViewItem

		' Get the FilePathMappingCondition object
		objFilePathMappingCondition = CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition

		' Fill the string one by one
		For nLoop = 0 To objFilePathMappingCondition.GetNumberOfItmes - 1
			objListViewItem = New System.Windows.Forms.ListViewItem
			objListViewItem.UseItemStyleForSubItems = False
			objListViewItem.SubItems.Add(objFilePathMappingCondition.GetFilePathMappingConfitionItem(nLoop).GetReplaceFrom)
			objListViewItem.SubItems.Add(objFilePathMappingCondition.GetFilePathMappingConfitionItem(nLoop).GetReplaceTo)
			Me.lvw_Condition.Items.Add(objListViewItem)
		Next
	End Sub

	''' <summary>
	''' Save contents to MDI bar
	''' </summary>
	''' <remarks></remarks>
	Private Sub DoSaveFilePathMappingCondition()
		' The saved order is the current row order, so Up and Down change the order in which the
		' rules are stored.
		Dim objFilePathMappingCondition As FilePathMappingCondition = New FilePathMappingCondition
		Dim nLoop As Integer
		Dim objListViewItem As System.Windows.Forms.ListViewItem

		' Save contents to the object
		For nLoop = 0 To Me.lvw_Condition.Items.Count - 1
			objListViewItem = Me.lvw_Condition.Items.Item(nLoop)
			objFilePathMappingCondition.AddFilePathMappingCondition(objListViewItem.SubItems.Item(1).Text.ToString, objListViewItem.SubItems.Item(2).Text.ToString)
		Next

		' Update MDI bar
		CType(Me.Owner, FrmSLBase).SetFilePathMappingCondition(objFilePathMappingCondition)
	End Sub

	''' <summary>
	''' Up button has been clicked. Selected string will be up by one.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Up_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Up.Click
		Try
			If Me.lvw_Condition.SelectedIndices.Count = 1 Then
				If Me.lvw_Condition.SelectedIndices.Item(0) <> -1 Then
					' Row 0 cannot move up, since Insert at -1 is out of range.
					If Me.lvw_Condition.SelectedIndices.Item(0) <> 0 Then
						' Swap them
						Dim i As Integer
						Dim item2 As System.Windows.Forms.ListViewItem
						i = Me.lvw_Condition.SelectedIndices.Item(0)
						item2 = Me.lvw_Condition.SelectedItems.Item(0)
						Me.lvw_Condition.Items.RemoveAt(i)
						Me.lvw_Condition.Items.Insert((i - 1), item2)
					End If
				End If
			End If
			Me.btn_Apply.Enabled = True

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-241]")
		End Try
	End Sub

	''' <summary>
	''' Down button has been clicked. Selected string will be down by one. 
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Down_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Down.Click
		Try
			If Me.lvw_Condition.SelectedIndices.Count = 1 Then
				If Me.lvw_Condition.SelectedIndices.Item(0) <> -1 Then
					' Moving down from the last row is blocked because, after RemoveAt, Insert at
					' i + 1 would be past the end. For example, with 3 rows and i = 2, only 2 rows
					' remain and the largest valid insert index is 2.
					If Me.lvw_Condition.SelectedIndices.Item(0) <> (Me.lvw_Condition.Items.Count - 1) Then
						' Swap them
						Dim i As Integer
						Dim item2 As System.Windows.Forms.ListViewItem
						i = Me.lvw_Condition.SelectedIndices.Item(0)
						item2 = Me.lvw_Condition.SelectedItems.Item(0)
						Me.lvw_Condition.Items.RemoveAt(i)
						Me.lvw_Condition.Items.Insert((i + 1), item2)
					End If
				End If
			End If
			Me.btn_Apply.Enabled = True

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-251]")
		End Try
	End Sub

	''' <summary>
	''' Delete button has been clicked. Selected row will be deleted.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
		Try
			If Me.lvw_Condition.SelectedIndices.Count = 1 Then
				If Me.lvw_Condition.SelectedIndices.Item(0) <> -1 Then
					' Delete
					Dim i As Integer
					i = Me.lvw_Condition.SelectedIndices.Item(0)
					Me.lvw_Condition.Items.RemoveAt(i)
				End If
			End If
			Me.btn_Apply.Enabled = True

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-261]")
		End Try
	End Sub

	''' <summary>
	''' Selected row in the ListView obnect will be changed.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub lvw_Condition_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw_Condition.SelectedIndexChanged
		Dim objItem As System.Windows.Forms.ListViewItem

		Try
			If Me.lvw_Condition.SelectedIndices.Count = 1 Then
				If Me.lvw_Condition.SelectedIndices.Item(0) <> -1 Then
					' Get the row position and the contents
					objItem = Me.lvw_Condition.SelectedItems.Item(0)

					' Replace FROM 
					Me.tbx_From.Text = objItem.SubItems.Item(1).Text.ToString

					' Replace TO
					Me.tbx_To.Text = objItem.SubItems.Item(2).Text.ToString

					Me.btn_Add.Text = "Edit"
				Else
					Me.tbx_From.ResetText()
					Me.tbx_To.ResetText()
					Me.btn_Add.Text = "Add"
				End If
			Else
				Me.tbx_From.ResetText()
				Me.tbx_To.ResetText()
				Me.btn_Add.Text = "Add"
			End If

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-271]")
		End Try
	End Sub

	''' <summary>
	''' Clear button has been changed. Selected row in the object will be unselected.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btn_Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Clear.Click
		Try
			If Me.lvw_Condition.SelectedIndices.Count = 1 Then
				If Me.lvw_Condition.SelectedIndices.Item(0) <> -1 Then
					' Unselecting raises SelectedIndexChanged, which clears both boxes and sets
					' the button back to "Add".
					Me.lvw_Condition.SelectedItems.Item(0).Selected = False
				End If
			End If

			Me.tbx_From.ResetText()
			Me.tbx_To.ResetText()

		Catch exp As System.Exception
			Call ShowNoticeWindow("Unexpected error has occurred:" + Chr(13) + Chr(10) + exp.Message, "Warning [FFPM-281]")
		End Try
	End Sub


	''' <summary>
	''' Display information in the Notice window. This procedure is used for any problem in the function
	''' </summary>
	''' <param name="strMessage"></param>
	''' <remarks></remarks>
	Private Sub ShowNoticeWindow(ByVal strMessage As String)
		' This shows a modal notice owned by this form, with the caption "Warning".
		Dim objForm As FrmNotice
		objForm = New FrmNotice
		objForm.Text = "Warning"
		objForm.TopMost = True
		objForm.FormBorderStyle = FormBorderStyle.FixedDialog
		objForm.StartPosition = FormStartPosition.CenterScreen
		objForm.Label.Text = strMessage
		objForm.Label.TextAlign = ContentAlignment.TopLeft
		objForm.ShowInTaskbar = False
		objForm.MinimizeBox = False
		objForm.MaximizeBox = False
		objForm.ShowDialog(Me)
		objForm.Dispose()
	End Sub
	''' <summary>
	''' Same as above, but callers pass a caption so each handler's warning can be told apart.
	''' </summary>
	Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strCaption As String)
		Dim objForm As FrmNotice
		objForm = New FrmNotice
		objForm.Text = strCaption
		objForm.TopMost = True
		objForm.FormBorderStyle = FormBorderStyle.FixedDialog
		objForm.StartPosition = FormStartPosition.CenterScreen
		objForm.Label.Text = strMessage
		objForm.Label.TextAlign = ContentAlignment.TopLeft
		objForm.ShowInTaskbar = False
		objForm.MinimizeBox = False
		objForm.MaximizeBox = False
		objForm.ShowDialog(Me)
		objForm.Dispose()
	End Sub

End Class
