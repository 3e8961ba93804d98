' Handles the main window's link-editing actions: adding a folder link through a folder browser,
' removing the selected links after a confirmation, and starting a scanner acquisition that adds a
' link. Each routine reads shared state from the owner form cast to FrmSLBase, so Owner must be
' that type or the CType throws. Changes are recorded with SetEverChanged(True) and shown by
' calling UpdateFrmMainWindowDisplay afterwards.
Imports System.Runtime.InteropServices
Imports TwainControlX
Imports TwainControlX.EImageFormat


Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form

#Region " Private Constant/Data Declarations "


#End Region

#Region " Constructor/Destructor Function(s) "

#End Region

#Region " Private Function(s) "

    Private Sub DoAddNewFolderLink()
        Dim objQBRecordItem As QBRecordItem = CType(Owner, FrmSLBase).GetQBRecordItem()
        Dim objList As ListOfLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile()
        Dim objGeminiConfig As GeminiConfig = CType(Owner, FrmSLBase).GetGeminiConfig()
        Dim myPath As String
        ' The full-list check runs before the dialog opens, so the user never picks a folder that
        ' cannot be added.
        If objList.IsTheListFull Then
            ShowSmallNoticeWindow("You cannot link more than 10 items.")
            Exit Sub
        End If
        ' Reset clears the shared dialog so an earlier description or selection does not carry
        ' over.
        FolderBrowserDialog_SL.Reset()
        FolderBrowserDialog_SL.Description = "Please select a folder:"
        '20070116.006 change start
        If enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
            '20070116.006 change end
            FolderBrowserDialog_SL.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            FolderBrowserDialog_SL.RootFolder = Environment.SpecialFolder.Desktop
        End If
        ' Starts at the configured default folder if it exists, otherwise at strCompanyFilePath.
        If FileManager.DirectoryExist(objGeminiConfig.GetDefaultPath) Then
            FolderBrowserDialog_SL.SelectedPath = objGeminiConfig.GetDefaultPath
        Else
            FolderBrowserDialog_SL.SelectedPath = strCompanyFilePath
        End If
        If FolderBrowserDialog_SL.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            myPath = FolderBrowserDialog_SL.SelectedPath
            ' Adds a trailing backslash so the stored form matches for the duplicate check, e.g.
            ' "C:\Docs" becomes "C:\Docs\".
            If myPath.EndsWith("\") = False Then
                myPath = myPath + "\"
            End If
            ' Duplicates are rejected before the P: drive rule is checked, so a duplicate gets the
            ' duplicate message.
            If CheckDuplicateFile(myPath) = True Then
                ShowSmallNoticeWindow("The folder is already in the list.")
                Exit Sub
            End If
            '20070116.006 change start
            If enmSourceLinkVersion = SourceLinkVersion.Server_Personable And myPath.StartsWith("P:") = False Then
                '20070116.006 change end
                ShowSmallNoticeWindow("Only P drive folders can be added.")
                Exit Sub
            End If
            ' Reached only for a new path that, under Server_Personable, also starts with "P:".
            objList.AddFolderLink(myPath)
            objList.SetEverChanged(True)
            UpdateFrmMainWindowDisplay()
        Else
            ' On cancel the configured always-on-top setting is reapplied to this window.
            TopMost = objGeminiConfig.GetAlwaysTopMost
        End If

    End Sub


    ''' <summary>
    ''' Returns True at the first path already linked; an empty array gives False.
    ''' </summary>
    Private Function CheckDuplicateFile(ByVal objFiles() As String) As Boolean

        Dim i As Integer
        Dim objList As ListOfLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile()

        For i = 0 To objFiles.Length - 1
            If objList.IsThereSameFilePath(objFiles(i)) = True Then
                Return True
            End If
        Next i
        Return False

    End Function

    ''' <summary>
    ''' Single-path overload, used by DoAddNewFolderLink.
    ''' </summary>
    Private Function CheckDuplicateFile(ByVal objFiles As String) As Boolean

        Dim objList As ListOfLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile()

        If objList.IsThereSameFilePath(objFiles) = True Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub DoDeleteLink()
        Dim intIndex As Integer
        Dim objQBRecordItem As QBRecordItem = CType(Owner, FrmSLBase).GetQBRecordItem()
        Dim objList As ListOfLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile()
        Dim arrData As ArrayList = New ArrayList(10)
        ' Only selected rows that IsThereData accepts are collected, so a selection with no such
        ' rows ends at the notice below.
        If Not lvw_List.SelectedIndices Is Nothing Then
            If lvw_List.SelectedIndices.Count <> 0 Then
                For intIndex = 0 To lvw_List.SelectedIndices.Count - 1
                    If objList.IsThereData(lvw_List.SelectedIndices(intIndex)) Then
                        arrData.Add(lvw_List.SelectedIndices(intIndex))
                    End If
                Next
            End If
        End If

        If arrData.Count = 0 Then
            ShowSmallNoticeWindow("Please select the item(s).") '20081024 change
        Else
            Dim Answer As Boolean
            ' FrmCallee serves as a Yes/No prompt; any result but Yes, including closing it,
            ' leaves the list untouched.
            Dim ShowDeleteWarning As FrmCallee = New FrmCallee
            Dim i As Integer
            Dim r As Integer

            ShowDeleteWarning.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            ShowDeleteWarning.StartPosition = FormStartPosition.CenterScreen
            ShowDeleteWarning.ControlBox = False
            ShowDeleteWarning.ShowInTaskbar = False
            ShowDeleteWarning.TopMost = True
            ShowDeleteWarning.lblMsg.Text = "Do you want to remove " + arrData.Count.ToString + " link(s)?"
            Answer = False
            If ShowDeleteWarning.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                ' Walks the collected indices from last to first, so when later entries are
                ' higher, removing them leaves earlier indices unchanged; e.g. rows 1 and 3 are
                ' removed as 3, then 1.
                For i = arrData.Count - 1 To 0 Step -1
                    If objList.RemoveItemLink(arrData.Item(i)) Then
                        objList.SetEverChanged(True)
                    Else

                        ' Answer is reused as a failure flag; one failed removal shows the error
                        ' notice and skips the refresh, although the other removals have already
                        ' been marked as changed.
                        Answer = True
                    End If
                Next i
                If Answer = True Then
                    ShowNoticeWindow("There was an error in deleting a link.")
                Else
                    UpdateFrmMainWindowDisplay()
                End If
            Else  'this section is for the No button push and X push
            End If

        End If
    End Sub

    Private Sub DoScanIn()
        Try
            ' bolScanInProgress blocks a second scan from starting while one is still running.
            If bolScanInProgress = False Then
                bolScanInProgress = True
                Dim objGeminiConfig As GeminiConfig = CType(Owner, FrmSLBase).GetGeminiConfig()
                If objGeminiConfig.GetTwain.DeviceCount = 0 Then
                    ShowSmallNoticeWindow("Scanner is not detected.")
                ElseIf objGeminiConfig.GetTwain.DeviceCount = 1 Then
                    ' With exactly one device it is selected as index 0 without asking.
                    objGeminiConfig.GetTwain.CurrentDevice = 0
                    UpdateFrmMainWindowDisplay()
                    AcquireAndAddLink()
                Else
                    ' With several devices the selection dialog opens only when no scanner index
                    ' is stored (-1); acquisition runs after it either way.
                    If objGeminiConfig.GetSelectedScannerIndex = -1 Then
                        CType(Owner, FrmSLBase).ShowScannerSelection()
                    End If
                    UpdateFrmMainWindowDisplay()
                    AcquireAndAddLink()
                End If
                bolScanInProgress = False
            End If
        Catch ex As Exception
            ' Clearing the flag here keeps an exception from blocking every later scan.
            bolScanInProgress = False
            ShowSmallNoticeWindow("Unexpected error has occurred. [FMW-211]")
        End Try

    End Sub

#End Region

#Region " Public Function(s) "

#End Region


End Class
