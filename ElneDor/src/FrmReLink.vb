' A form that previews and applies a text replacement across the file paths linked to records
' listed in lbx_Search_Result. The user fills that list through a search dialog, then enters a
' change-from and change-to pair, which Apply checks and copies into two fields. Selecting a
' record lists each of its linked paths beside the replaced path and whether that file exists.
' Perform asks for confirmation and passes every listed record, with the stored pair, to the owner
' form's PerformReLink, so the form must be owned by a FrmSLBase. The two string fields are the
' shared state, and an empty change-from string means no replacement is ready.
Option Strict Off
Option Explicit On


Friend Class FrmReLink

    ''' <summary>
    ''' Hold the pair last accepted by Apply rather than the live textbox text; load and the mapping
    ''' Clear button reset them to empty.
    ''' </summary>
    Dim strChangeFrom As String = ""
    Dim strChangeTo As String = ""
    ''' <summary>
    ''' Kept between clicks so the search dialog can be reused while it is still visible.
    ''' </summary>
    Dim frmSearch As FrmTxnListSearchForReLink

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Private Sub FrmReLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        strChangeFrom = ""
        strChangeTo = ""

        ' The first column has zero width because each ListViewItem's own text fills it and is
        ' left empty; added sub items land in the next three columns. The two path columns split
        ' what is left after 46 pixels, e.g. a width of 600 gives (600 - 46) \ 2 = 277 each.
        lvw_Preview.Columns.Clear()
        lvw_Preview.Columns.Add("", 0, HorizontalAlignment.Right)
        lvw_Preview.Columns.Add("Current File Path", ((lvw_Preview.Width - (23 * 2)) \ 2), HorizontalAlignment.Left)
        lvw_Preview.Columns.Add("After ReLink", ((lvw_Preview.Width - (23 * 2)) \ 2), HorizontalAlignment.Left)
        lvw_Preview.Columns.Add("Verify", 40, HorizontalAlignment.Left)

        btn_Perform.Enabled = False

    End Sub

    Private Sub btn_Search_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search_Search.Click
        Try

            ' A modal dialog is hidden, not disposed, when ShowDialog returns, so after the first
            ' search the second branch builds a fresh dialog on each click.
            If frmSearch Is Nothing Then
                frmSearch = New FrmTxnListSearchForReLink
                Me.AddOwnedForm(frmSearch)
            ElseIf Not frmSearch.Visible Then
                frmSearch = New FrmTxnListSearchForReLink
                Me.AddOwnedForm(frmSearch)
            End If

            frmSearch.TopMost = True

            frmSearch.ShowDialog(Me)

            ' Perform is enabled only when a change-from string has already been applied, whatever
            ' the search returned.
            If bolReplacementReady() Then
                btn_Perform.Enabled = True
            Else
                btn_Perform.Enabled = False
            End If

            Me.Activate()

        Catch ex As Exception
            Call ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [FRLN-211]")
        End Try


    End Sub

    ''' <summary>
    ''' Each selection change rebuilds the preview for the selected record only.
    ''' </summary>
    Private Sub lbx_Search_Result_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbx_Search_Result.SelectedIndexChanged

        UpdateLVWPreview()

    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub

    Private Function bolReplacementReady() As Boolean
        ' An empty change-to string still counts as ready, so the matched text is simply removed.
        bolReplacementReady = strChangeFrom.Length <> 0
    End Function

    Private Sub UpdateLVWPreview()

        Dim objLinks As ListOfLinkedItems
        Dim lvwTemp As ListViewItem
        Dim strOri, strNew As String
        Dim i As Integer

        Try

            ' With no selection only the detail box is cleared; the preview rows from the previous
            ' record stay.
            If lbx_Search_Result.SelectedIndex = -1 Then
                tbx_Search_ResultDetail.ResetText()
            Else

                tbx_Search_ResultDetail.Text = CType(lbx_Search_Result.SelectedItem, QBRecordAndItsList).GetDetailInfo
                objLinks = CType(lbx_Search_Result.SelectedItem, QBRecordAndItsList).GetListOfLinkedFiles

                lvw_Preview.Items.Clear()

                ' One row per linked file; GetFullPath is read by zero-based index.
                For i = 0 To objLinks.GetNumberofFiles - 1
                    lvwTemp = New ListViewItem
                    lvwTemp.UseItemStyleForSubItems = False

                    strOri = objLinks.GetFullPath(i)
                    lvwTemp.SubItems.Add(strOri)

                    If bolReplacementReady() = True Then
                        ' String.Replace swaps every case-sensitive occurrence, e.g.
                        ' "C:\Data\a.pdf" with "C:\Data" to "P:\Docs" gives "P:\Docs\a.pdf".
                        strNew = strOri.Replace(strChangeFrom, strChangeTo)

                        ' A path that does not contain the change-from text gets no After or
                        ' Verify sub items, so those cells show blank.
                        If strOri.CompareTo(strNew) <> 0 Then
                            lvwTemp.SubItems.Add(strNew)
                            If FileManager.FileExist(strNew) Then
                                lvwTemp.SubItems.Add("Yes")
                            Else
                                ' Missing targets show white on dark red; this works because
                                ' UseItemStyleForSubItems was turned off above.
                                lvwTemp.SubItems.Add("No", Drawing.Color.DarkRed, Drawing.Color.White, lvwTemp.Font)
                            End If

                        End If

                    Else
                        lvwTemp.SubItems.Add("")
                        lvwTemp.SubItems.Add("")
                    End If

                    lvw_Preview.Items.Add(lvwTemp)

                Next

            End If
        Catch ex As Exception
            Call ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [FRLN-221]")
        End Try

    End Sub

    Private Function UpdateReLinkConditionPreview() As Boolean

        ' An empty change-from box returns False and leaves the stored pair and labels unchanged;
        ' otherwise both texts are stored and shown shortened to fit their labels.
        If tbx_ChangeFrom.Text.Length = 0 Then
            UpdateReLinkConditionPreview = False
        Else
            lbl_ChangeTo.Text = GetAdjustedShortString(tbx_ChangeTo.Text, lbl_ChangeTo)
            strChangeTo = tbx_ChangeTo.Text
            lbl_ChangeFrom.Text = GetAdjustedShortString(tbx_ChangeFrom.Text, lbl_ChangeFrom)
            strChangeFrom = tbx_ChangeFrom.Text
            UpdateReLinkConditionPreview = True
        End If

    End Function

    Private Sub ClearChangeTextBox()
        ' Clears only the input boxes; the applied pair stays in the fields and labels.
        tbx_ChangeTo.ResetText()
        tbx_ChangeFrom.ResetText()
    End Sub

    Private Sub ClearChangePreviewLable()
        ' Clears the labels and the stored pair, which makes bolReplacementReady return False.
        lbl_ChangeTo.ResetText()
        lbl_ChangeFrom.ResetText()
        strChangeTo = ""
        strChangeFrom = ""
    End Sub

    Private Sub btn_PathMapping_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PathMapping_Apply.Click

        Try

            ' Checks run in order: drive rule on change-to, then the trailing-backslash rule, e.g.
            ' "C:\Old\" to "P:\New" is rejected because the next folder name would join onto
            ' "New".
            If BolCheckChangeToStr(tbx_ChangeTo.Text) = False Then
                Call ShowNoticeWindow("Only the folder in P drive can be selected as a default path." & vbCrLf & "Please select valid format.", "Warning")
            ElseIf tbx_ChangeFrom.Text.EndsWith("\") And Not tbx_ChangeTo.Text.EndsWith("\") Then
                Call ShowNoticeWindow("Invalid entry:" & vbCrLf & "If 'Change From' has '\' at the end, 'Change To' should have it at the end, too.", "Warning")
            Else
                If UpdateReLinkConditionPreview() = True Then
                    UpdateLVWPreview()
                    ' Inputs are cleared after a successful apply, so the pair now lives only in
                    ' the fields and labels.
                    ClearChangeTextBox()
                    ' Perform needs at least one listed record as well as an applied pair.
                    If lbx_Search_Result.Items.Count <> 0 Then
                        btn_Perform.Enabled = True
                    Else
                        btn_Perform.Enabled = False
                    End If
                Else
                    Call ShowSmallNoticeWindow("Invalid entry. Please try again.")
                    btn_Perform.Enabled = False
                End If
            End If
        Catch ex As Exception
            Call ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [FRLN-231]")
        End Try

    End Sub

    Private Sub btn_PathMapping_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PathMapping_Clear.Click

        ClearChangeTextBox()
        ClearChangePreviewLable()

        ' With the pair cleared, the refresh blanks the After and Verify cells for the selected
        ' record.
        UpdateLVWPreview()

        btn_Perform.Enabled = False

    End Sub

    Private Sub btn_Search_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search_Clear.Click

        ' The applied pair is kept, so a later search re-enables Perform without applying again.
        lbx_Search_Result.Items.Clear()
        tbx_Search_ResultDetail.ResetText()
        lvw_Preview.Items.Clear()

        btn_Perform.Enabled = False

    End Sub

    Private Sub btn_Perform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Perform.Click

        Try

            ' The stored pair is checked again because Perform can be reached after a new search
            ' without going through Apply.
            If BolCheckChangeToStr(strChangeTo) = False Then
                Call ShowNoticeWindow("Only the folder in P drive can be selected as a default path." & vbCrLf & "Please select valid format.", "Warning")
            ElseIf lbx_Search_Result.Items.Count = 0 Then
                Call ShowNoticeWindow("No QuickBooks record has been searched." & vbCrLf & "Please select valid records.", "Warning")
            ElseIf strChangeFrom.Length = 0 Then
                Call ShowNoticeWindow("Invalid entry on 'Replace From'." & vbCrLf & "Please enter valid input.", "Warning")
            Else
                Dim response As String
                Dim index As Integer

                response = "Current links may not be restored once the ReLink has been performed." & vbCrLf & _
                            "Do you want to proceed ReLink?"

                Dim confirmForm As New FrmCallee
                Me.AddOwnedForm(confirmForm)

                confirmForm.TopMost = True
                confirmForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                confirmForm.StartPosition = FormStartPosition.CenterScreen
                confirmForm.ControlBox = False
                confirmForm.ShowInTaskbar = False

                confirmForm.lblMsg.Text = response
                confirmForm.Activate()

                ' Only a No result cancels; any other dialog result goes on to the relink.
                If confirmForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.No Then

                    Exit Sub

                Else
                    ' Every listed record is passed, not only the selected one.
                    Dim arrReLinkedItem As New ArrayList(lbx_Search_Result.Items.Count)
                    For index = 0 To lbx_Search_Result.Items.Count - 1
                        arrReLinkedItem.Add(lbx_Search_Result.Items(index))
                    Next

                    ' If the owner is not a FrmSLBase the cast throws and the handler below shows
                    ' the error.
                    CType(Me.Owner, FrmSLBase).PerformReLink(arrReLinkedItem, strChangeFrom, strChangeTo)

                    ' After the handoff the list, detail and preview are emptied, but the pair is
                    ' kept for further searches.
                    btn_Perform.Enabled = False
                    lbx_Search_Result.Items.Clear()
                    tbx_Search_ResultDetail.ResetText()

                    lvw_Preview.Items.Clear()

                    Me.Activate()

                End If
            End If
        Catch ex As Exception
            Call ShowNoticeWindow("Unexpected error has occurred." & vbCrLf & ex.Message, "Warning [FRLN-231]")
            Me.Activate()
        End Try


    End Sub

    ''' <summary>
    ''' Only the Server_Personable mode restricts the target; there a value whose second character
    ''' is ":" must begin with p or P. E.g. "D:\x" fails, "p:\x" passes, and "\\srv\share", one
    ''' character or an empty value all pass.
    ''' </summary>
    Private Function BolCheckChangeToStr(ByVal strReplaceTo As String) As Boolean
        Dim arrCharacter() As Char

        If enmSourceLinkVersion <> SourceLinkVersion.Server_Personable Then
            BolCheckChangeToStr = True
            Exit Function
        End If

        If strReplaceTo.Length = 0 Then
            BolCheckChangeToStr = True
        Else
            If strReplaceTo.Length > 1 Then
                arrCharacter = strReplaceTo.ToCharArray

                If CStr(arrCharacter(1)) = ":" Then
                    If CStr(Char.ToLower(arrCharacter(0))) <> "p" Then
                        BolCheckChangeToStr = False
                        Exit Function
                    Else
                        BolCheckChangeToStr = True
                    End If
                Else
                    BolCheckChangeToStr = True
                End If
            Else
                BolCheckChangeToStr = True
            End If
        End If

    End Function

    Private Sub UpdatePerformButtonSet()
        btn_Perform.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns the text unchanged if it fits the label; otherwise it cuts and pads the text to fill
    ''' the label width.
    ''' </summary>
    Private Function GetAdjustedShortString(ByVal strTemp As String, ByVal objLinkLabel As System.Windows.Forms.Label) As String

        Dim objGraphics As System.Drawing.Graphics = objLinkLabel.CreateGraphics
        Dim intLbl_Width As Integer = objGraphics.MeasureString(strTemp, objLinkLabel.Font).Width
        Dim intAllowed_Width As Integer
        Dim i, intTemp As Integer

        If intLbl_Width > objLinkLabel.Width Then
            'If the Width of the label exceeds the given max width, abbreviate the string
            intAllowed_Width = objLinkLabel.Width - CInt(objGraphics.MeasureString("..", objLinkLabel.Font).Width)

            i = 0
            ' intTemp starts at 0, so prefixes grow one character at a time until a prefix reaches
            ' the width left after reserving "..".
            While intTemp < intAllowed_Width

                i = i + 1
                intTemp = objGraphics.MeasureString(strTemp.Substring(0, i), objLinkLabel.Font).Width

            End While

            ' One character is dropped because the last prefix measured already reached the
            ' allowed width; ".." is then added.
            strTemp = strTemp.Substring(0, i - 1) & ".."

            ' Dots are added while one more would still fit, so the result fills the label without
            ' exceeding it.
            While CInt(objGraphics.MeasureString(strTemp & ".", objLinkLabel.Font).Width) < objLinkLabel.Width
                strTemp = strTemp & "."
            End While

        End If

        ' The Graphics from CreateGraphics is disposed here, after all measuring is done.
        objGraphics.Dispose()
        GetAdjustedShortString = strTemp

    End Function


#Region "Notice UI Controls"

    ''' <summary>
    ''' Shows a modal warning with the given message, centred on screen and owned by this form.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)

        Dim noticeForm As New FrmSmallNotice
        Me.AddOwnedForm(noticeForm)

        noticeForm.Text = "Warning"
        noticeForm.TopMost = True
        noticeForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        noticeForm.StartPosition = FormStartPosition.CenterScreen
        noticeForm.Label.Text = strMessage
        noticeForm.MinimizeBox = False
        noticeForm.MaximizeBox = False

        noticeForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Shows a modal notice with a left-aligned message and the given caption, then disposes it
    ''' once it closes.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strCaption As String)

        Dim noticeForm As New FrmNotice
        Me.AddOwnedForm(noticeForm)

        noticeForm.Text = strCaption
        noticeForm.Label.TextAlign = ContentAlignment.MiddleLeft
        noticeForm.TopMost = True
        noticeForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        noticeForm.StartPosition = FormStartPosition.CenterScreen
        noticeForm.Label.Text = strMessage
        noticeForm.MinimizeBox = False
        noticeForm.MaximizeBox = False

        noticeForm.ShowDialog(Me)
        noticeForm.Dispose()

    End Sub

    ''' <summary>
    ''' Shows the given message in lbl_Msg of a modal Frm3170ErrorNotice owned by this form.
    ''' </summary>
    Private Sub Show31070ErrorWindow(ByVal strMessage As String)

        Dim noticeForm As New Frm3170ErrorNotice
        Me.AddOwnedForm(noticeForm)

        noticeForm.Text = "Warning"
        noticeForm.TopMost = True
        noticeForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        noticeForm.StartPosition = FormStartPosition.CenterScreen
        noticeForm.lbl_Msg.Text = strMessage
        noticeForm.MinimizeBox = False
        noticeForm.MaximizeBox = False

        noticeForm.ShowDialog(Me)

    End Sub

#End Region


End Class
