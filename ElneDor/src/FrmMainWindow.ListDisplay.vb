' Refreshes the main window from state held by its owning FrmSLBase form: the list of linked files
' and folders, the record display, and the Previous/Next buttons. UpdateFrmMainWindowDisplay is
' the entry point. It rebuilds the list through UpdateListofLinkedDoc, updates the other displays,
' and then brings the window to the front. UpdateListofLinkedDoc gets icons from the Windows shell
' through SHGetFileInfo and trims each name with GetAdjustedShortString so it fits the column.
' Every step casts Owner to FrmSLBase, so a different owner ends in the catch blocks.
Imports System.Runtime.InteropServices

Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form

    Friend Sub UpdateFrmMainWindowDisplay()
        Try
            '   Updates the current display of FrmMainWindow
            If Me.Visible = True Then
                '   The window is visible
                UpdateListofLinkedDoc()
                UpdateQBRecordDisplay()
                UpdateButtonDisplay()
                ' These duplicate checks run on the owner before the previous/next counts are read
                ' below.
                CType(Me.Owner, FrmSLBase).PrevQBRecordDuplicateCheck()
                CType(Me.Owner, FrmSLBase).NextQBRecordDuplicateCheck()

                ' The button is enabled only when at least one previous record exists, and its
                ' tooltip then names that record.
                If CType(Me.Owner, FrmSLBase).GetNumberOfPrevQBItem > 0 Then
                    btnPrev.Enabled = True
                    '   Customized tooltip for the button
                    ToolTip_Info.SetToolTip(btnPrev, "Open Previous record" + System.Environment.NewLine + "[" + CType(Me.Owner, FrmSLBase).GetPrevQBRecord.ToString + "]")
                Else
                    btnPrev.Enabled = False
                    ToolTip_Info.SetToolTip(btnPrev, "")
                End If

                If CType(Me.Owner, FrmSLBase).GetNumberOfNextQBItem > 0 Then
                    btnNext.Enabled = True
                    '   Customized tooltip for the button
                    ToolTip_Info.SetToolTip(btnNext, "Open Next record" + System.Environment.NewLine + "[" + CType(Me.Owner, FrmSLBase).GetNextQBRecord.ToString + "]")
                Else
                    btnNext.Enabled = False
                    ToolTip_Info.SetToolTip(btnNext, "")
                End If

                ToolTip_Info.SetToolTip(btnRefresh, "Revert the current list of linked file(s)")
                menuItem_Option_AlwaysOnTop.Checked = CType(Me.Owner, FrmSLBase).GetGeminiConfig().GetAlwaysTopMost()
                menuItem_File_TurboFolder.Enabled = CType(Me.Owner, FrmSLBase).GetGeminiConfig.EnableTurboFolder

                ' A minimized window is restored first so that Activate brings up a visible
                ' window.
                If Me.WindowState = FormWindowState.Minimized Then
                    Me.WindowState = FormWindowState.Normal
                End If

                ' TopMost is forced on so that Activate pulls the window above others, then reset
                ' to the configured always-on-top setting.
                Me.TopMost = True
                Me.Activate()
                Me.TopMost = CType(Me.Owner, FrmSLBase).GetGeminiConfig().GetAlwaysTopMost()
            End If
        Catch ex As Exception
            ' On any error the notice is shown and the window is hidden rather than left
            ' half-updated.
            ShowNoticeWindow("An error occurred. [FMW-261]" + vbNewLine + ex.Message)
            Me.Visible = False
        End Try
    End Sub

    Private Sub UpdateListofLinkedDoc()
        Try
            If Me.Visible = True Then
                Dim objList As ListOfLinkedItems = CType(Me.Owner, FrmSLBase).GetListofLinkedFile
                Dim conGemini As GeminiConfig = CType(Me.Owner, FrmSLBase).GetGeminiConfig()
                ' The label reads the count over a fixed 10, so three linked items show "3/10".
                lblNumberOfLinkedFile.Text = objList.GetNumberofFiles.ToString + "/" + "10"
                ' Clear removes the columns as well as the items, so both columns are added again
                ' on every refresh.
                lvw_List.Clear()
                lvw_List.Columns.Add("", 18, HorizontalAlignment.Right)
                lvw_List.Columns.Add("Path", lvw_List.Width - 22, HorizontalAlignment.Left)
                Dim smallImgList As New System.Windows.Forms.ImageList
                ' The new image list is attached before the old one is disposed, so the list view
                ' never points at a disposed list.
                Dim oldImgList As System.Windows.Forms.ImageList = lvw_List.SmallImageList
                lvw_List.SmallImageList = smallImgList
                lvw_List.LargeImageList = smallImgList
                If oldImgList IsNot Nothing Then
                    oldImgList.Dispose()
                End If
                For intCounter As Integer = 0 To objList.GetNumberofFiles - 1
                    Dim lstTemp As New System.Windows.Forms.ListViewItem
                    Dim strPath As String
                    Dim strShortPath As String

                    If objList.GetItemType(intCounter) = ListOfLinkedItems.LinkType.File Then
                        strPath = objList.GetFullPath(intCounter)
                        ' The stored path goes through the owner's path mapping, and the existence
                        ' check and the displayed name both use the mapped path.
                        strShortPath = CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(strPath)
                        If FileManager.FileExist(strShortPath) Then
                            '   Retrieve icon for the file
                            Dim fi As New FrmMainWindow.SHFILEINFO()
                            fi.szDisplayName = New String(ControlChars.NullChar, 260)
                            fi.szTypeName = New String(ControlChars.NullChar, 80)
                            ' The shell fills fi, including a native icon handle in hIcon.
                            Dim dw As IntPtr = FrmMainWindow.SHGetFileInfo(strShortPath, 0, fi, Marshal.SizeOf(fi), &H101)
                            Dim intIconIndex As Integer
                            Dim objIcon As System.Drawing.Icon
                            objIcon = System.Drawing.Icon.FromHandle(fi.hIcon)
                            ' The index is read before Add, so it equals the position the new
                            ' image takes.
                            intIconIndex = smallImgList.Images.Count
                            smallImgList.Images.Add(objIcon)
                            ' Images.Add keeps its own copy, so both the managed wrapper and the
                            ' native handle can be released. Icon.FromHandle does not own the
                            ' handle, which is why DestroyIcon is also needed.
                            objIcon.Dispose()
                            DestroyIcon(fi.hIcon)
                            lstTemp.ImageIndex = intIconIndex
                            Dim strItem As String = strShortPath
                            Dim strItemList As String()
                            ' Splitting on both separators makes the last element the file name:
                            ' "C:\docs\a.txt" gives "a.txt".
                            strItemList = strItem.Split("\"c, "/"c)
                            Dim strShortenSubItem As String = strItemList(strItemList.Length - 1)
                            lstTemp.SubItems.Add(GetAdjustedShortString(strShortenSubItem, lvw_List, lvw_List.Width - 24))
                            lstTemp.ForeColor = Color.Black
                        Else
                            ' A missing file gets no icon and appears in gray under the name held
                            ' by the list.
                            lstTemp.SubItems.Add(GetAdjustedShortString(objList.GetFileName(intCounter), lvw_List, lvw_List.Width - 24))
                            lstTemp.ForeColor = Color.Gray
                        End If
                    ElseIf objList.GetItemType(intCounter) = ListOfLinkedItems.LinkType.Folder Then
                        strPath = CType(Me.Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(objList.GetFullPath(intCounter))
                        If FileManager.DirectoryExist(strPath) Then
                            '   Retrieve icon for the directory
                            Dim fi As New FrmMainWindow.SHFILEINFO()
                            fi.szDisplayName = New String(ControlChars.NullChar, 260)
                            fi.szTypeName = New String(ControlChars.NullChar, 80)
                            Dim dw As IntPtr = FrmMainWindow.SHGetFileInfo(strPath, 0, fi, Marshal.SizeOf(fi), &H101)
                            Dim intIconIndex As Integer
                            Dim objIcon As System.Drawing.Icon
                            objIcon = System.Drawing.Icon.FromHandle(fi.hIcon)
                            intIconIndex = smallImgList.Images.Count
                            smallImgList.Images.Add(objIcon)
                            objIcon.Dispose()
                            DestroyIcon(fi.hIcon)
                            lstTemp.ImageIndex = intIconIndex
                            Dim strItem As String = strPath
                            Dim strItemList As String()
                            strItemList = strItem.Split("\"c, "/"c)
                            ' Length - 2 picks the folder name when the path ends with a
                            ' separator: "C:\docs\proj\" splits into {"C:","docs","proj",""},
                            ' which gives "proj".
                            Dim strShortenSubItem As String = strItemList(strItemList.Length - 2)
                            lstTemp.SubItems.Add(GetAdjustedShortString(strShortenSubItem, lvw_List, lvw_List.Width - 24))
                            lstTemp.ForeColor = Color.Black
                        Else
                            lstTemp.SubItems.Add(GetAdjustedShortString(objList.GetFolderName(intCounter), lvw_List, lvw_List.Width - 24))
                            lstTemp.ForeColor = Color.Gray
                        End If
                    End If

                    ' Odd rows get a shaded background, producing alternating stripes.
                    If intCounter Mod 2 = 1 Then
                        lstTemp.BackColor = Color.AntiqueWhite
                    End If

                    lvw_List.Items.Add(lstTemp)
                Next

                ' Blank rows pad the list up to the maximum count and continue the stripes; 3
                ' items with a maximum of 10 add rows 3 through 9.
                For counter As Integer = objList.GetNumberofFiles To objList.GetMaxNumberOfLinkedItem - 1
                    Dim lstTemp As New System.Windows.Forms.ListViewItem
                    ' The empty subitem gives each blank row a cell in the Path column.
                    lstTemp.SubItems.Add("")
                    If counter Mod 2 = 1 Then
                        lstTemp.BackColor = Color.AntiqueWhite
                    End If
                    lvw_List.Items.Add(lstTemp)
                Next
            End If
        Catch ex As Exception
            ' Unlike the entry method, an error here only shows the notice and leaves the window
            ' visible.
            ShowNoticeWindow("An error occurred. [FMW-301]" + vbNewLine + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Widths are measured in pixels with the form's Graphics and the list view's font, not by
    ''' character count.
    ''' </summary>
    Private Function GetAdjustedShortString(ByVal strTemp As String, ByVal objListView As System.Windows.Forms.ListView, ByVal intMaxLength As Integer) As String
        '   Returns a string with limited width which is fitted in the listview
        Using g As System.Drawing.Graphics = CreateGraphics()
            Dim intLengthOfString As Integer = CInt(g.MeasureString(strTemp, objListView.Font).Width)
            Dim intCurrentLength As Integer

            ' A negative width, for example from a very narrow list view, yields an empty label.
            If intMaxLength < 0 Then
                Return ""
            End If

            If intLengthOfString > intMaxLength Then
                '   Adjust the string with only maximum accepted size
                Dim intAcceptedMaxLength As Integer = intMaxLength - CInt(g.MeasureString("..", objListView.Font).Width)
                Dim index As Integer = 0

                ' The prefix grows one character at a time until its width reaches the reserved
                ' limit. If the first 5 characters reach it, 4 characters are kept.
                While intCurrentLength < intAcceptedMaxLength
                    index += 1
                    intCurrentLength = CInt(g.MeasureString(strTemp.Substring(0, index), objListView.Font).Width)
                End While

                strTemp = strTemp.Substring(0, index - 1) + ".."

                ' Dots are added back while one more still fits under the full width, so the
                ' trimmed text fills the column.
                While CInt(g.MeasureString((strTemp + "."), objListView.Font).Width) < intMaxLength
                    strTemp = strTemp + "."
                End While
            End If

            ' Strings that already fit are returned unchanged.
            Return strTemp
        End Using
    End Function

End Class
