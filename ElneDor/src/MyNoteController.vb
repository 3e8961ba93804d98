' Tracks the open MyNote windows, one per list or transaction ID, together with the high-priority
' (hot note) list, on behalf of a parent FrmSLBase. ShowMyNote brings an open window forward, or
' checks the notes folder and the note file before creating, registering and loading a new one.
' CloseMyNote and SaveAndCloseAllMyNote take windows out of the tracking list. The hot note list
' form is rebuilt when hidden and sized from the parent's config, and SaveFormPosAndSize writes
' its bounds back.
Imports System.Windows.Forms

Public Class MyNoteController

    Private objParent As FrmSLBase
    ''' <summary>
    ''' Open FrmMyNote windows; an ID is added only when no match exists, so each ID appears at most
    ''' once. The capacity of 5 is only a starting size.
    ''' </summary>
    Private lstMyNote As New ArrayList(5)
    Private lstHighPriorityList As HighPriorityList
    Private bolConnectionOpen As Boolean

    Private frmHighPriorityMyNote As FrmHotNoteList

    Public Sub New(ByVal objParentObject As Object)

        ' DirectCast throws if the argument is not an FrmSLBase, so the controller only works
        ' under that parent.
        objParent = DirectCast(objParentObject, FrmSLBase)
        lstHighPriorityList = New HighPriorityList

    End Sub

    Friend Sub ShowMyNote(ByVal strTxnListID As String)

        Dim intIndex As Integer = IsThereSameMyNote(strTxnListID)

        If intIndex < 0 Then

            If Callback.strNewMyNotePath Is Nothing = True Then
                ShowNoticeWindow("This company file is not openned properly. Please close your company file and re-open it.")
                Exit Sub
            End If

            If Callback.strNewMyNotePath.Length = 0 Then
                ShowNoticeWindow("This company file is not openned properly. Please close your company file and re-open it.")
                Exit Sub
            End If

            If Encryption.CheckIfThereIsDirectory(Callback.strNewMyNotePath) = False Then
                ' Create a directory
                Encryption.CreateThisDirectory(Callback.strNewMyNotePath)
            End If

            ' The note file name is the path joined directly to the ID plus .SL, so
            ' strNewMyNotePath must already end with a directory separator.
            If Encryption.IsThisFileReadable(Callback.strNewMyNotePath & strTxnListID & ".SL") = False Then
                ShowNoticeWindow("Cannot read MyNote at this moment." & vbCrLf & _
                    "Possibly, other user is working on this MyNote.")
                Exit Sub
            End If

            Dim MyNoteForm As New FrmMyNote

            lstMyNote.Add(MyNoteForm)

            With MyNoteForm
                .SetParent(Me)
                ' IsThereSameMyNote finds forms by GetTxnListID, so the ID must be set before the
                ' next lookup for this note.
                .SetTxnListID(strTxnListID)
                .ReadFromTheFile()

                ' The hot-note flag reflects the list at opening time; later changes reach an open
                ' window through TurnOffHighPriorityCheck.
                If lstHighPriorityList.Contains(strTxnListID) = True Then
                    .SetHighPriorityFlag(True)
                End If

                .TopMost = True
                .Visible = True
                .Activate()
                .Update()
            End With

        Else
            With DirectCast(lstMyNote.Item(intIndex), FrmMyNote)
                .TopMost = True
                .Visible = True
                .Activate()
                .Update()
            End With
        End If

    End Sub

    Friend Sub ShowMyNote(ByVal objQBRecord As QBRecordItem)

        ' Returns at once for a record in _Empty_ mode, before any lookup or file check.
        If objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ Then
            Exit Sub
        End If

        Dim intIndex As Integer = IsThereSameMyNote(objQBRecord.GetListTxnID)

        If intIndex < 0 Then

            If Callback.strNewMyNotePath Is Nothing = True Then
                ShowNoticeWindow("This company file is not openned properly. Please close your company file and re-open it.")
                Exit Sub
            End If

            If Callback.strNewMyNotePath.Length = 0 Then
                ShowNoticeWindow("This company file is not openned properly. Please close your company file and re-open it.")
                Exit Sub
            End If

            If Encryption.CheckIfThereIsDirectory(Callback.strNewMyNotePath) = False Then
                Encryption.CreateThisDirectory(Callback.strNewMyNotePath)
            End If

            ' rather than engaging encryption, we can do pre-check on readable
            If Encryption.IsThisFileReadable(Callback.strNewMyNotePath & objQBRecord.GetListTxnID & ".SL") = False Then
                ShowNoticeWindow("Cannot read MyNote at this moment." & vbCrLf & _
                    "Possibly, other user is working on this MyNote.")
                Exit Sub
            End If

            Dim MyNoteForm As New FrmMyNote

            lstMyNote.Add(MyNoteForm)

            With MyNoteForm
                .SetParent(Me)
                .SetQBRecord(objQBRecord)
                .ReadFromTheFile()

                If lstHighPriorityList.Contains(objQBRecord.GetListTxnID) = True Then
                    .SetHighPriorityFlag(True)
                End If

                .TopMost = True
                .Visible = True
                .Activate()
                .Update()
            End With

        Else
            With DirectCast(lstMyNote.Item(intIndex), FrmMyNote)
                .TopMost = True
                .Visible = True
                .Activate()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Only updates a window already open for the record's ID; with no match it does nothing.
    ''' </summary>
    Friend Sub AddQBRecordToMyNote(ByVal objQBRecord As QBRecordItem)
        Dim intIndex As Integer = IsThereSameMyNote(objQBRecord.GetListTxnID)
        If intIndex >= 0 Then
            With DirectCast(lstMyNote.Item(intIndex), FrmMyNote)
                .SetQBRecordAndUpdateDisplay(objQBRecord)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Only forgets the window; it neither closes nor saves it.
    ''' </summary>
    Friend Sub CloseMyNote(ByVal strTxnListID As String)

        Dim intIndex As Integer = IsThereSameMyNote(strTxnListID)

        If intIndex >= 0 Then
            lstMyNote.RemoveAt(intIndex)
        End If

    End Sub

    ''' <summary>
    ''' Linear scan returning the first index whose ID matches exactly with a case-sensitive
    ''' comparison, or -1 when none does.
    ''' </summary>
    Private Function IsThereSameMyNote(ByVal strTxnListID As String) As Integer

        Dim intLoop As Integer

        For intLoop = 0 To lstMyNote.Count - 1
            If DirectCast(lstMyNote.Item(intLoop), FrmMyNote).GetTxnListID.Equals(strTxnListID) Then
                Return intLoop
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Walks from the end so the remaining indexes stay valid if a closing form removes itself
    ''' through CloseMyNote; the list is then replaced so no form is kept either way.
    ''' </summary>
    Friend Sub SaveAndCloseAllMyNote()

        ' open windows need storing to the disk.

        For intLoop As Integer = lstMyNote.Count - 1 To 0 Step -1
            DirectCast(lstMyNote.Item(intLoop), FrmMyNote).Close()
        Next

        lstMyNote = New ArrayList(5)

    End Sub

    Friend Sub UpdateSourceLinkWindow()
        objParent.UpdateGeminiWindowForMyNote()
    End Sub

    ''' <summary>
    ''' Looks for the record's own note file name under strNewMyNotePath.
    ''' </summary>
    Friend Function BolIsThereMyNoteFile(ByVal objQBRecord As QBRecordItem) As Boolean
        Return Encryption.CheckTheExistance(Callback.strNewMyNotePath & objQBRecord.GetMyNoteFileName)
    End Function

    Private Function IsThisHighPriority(ByVal TxnORListID As String) As Boolean
        Return lstHighPriorityList.Contains(TxnORListID)
    End Function

    Friend Function IsThisHotNote(ByVal TxnORListID As String) As Boolean
        Return lstHighPriorityList.Contains(TxnORListID)
    End Function

    ''' <summary>
    ''' A window the user has hidden is replaced by a new one rather than reused. TopMost is set
    ''' true first to bring it forward, then to the config's always-on-top setting.
    ''' </summary>
    Friend Sub ShowHighPriorityList()
        If frmHighPriorityMyNote Is Nothing Then
            frmHighPriorityMyNote = New FrmHotNoteList
        Else
            If frmHighPriorityMyNote.Visible = False Then
                frmHighPriorityMyNote = New FrmHotNoteList
            End If
        End If

        frmHighPriorityMyNote.Left = objParent.GetGeminiConfig.HotNoteListLeft
        frmHighPriorityMyNote.Top = objParent.GetGeminiConfig.HotNoteListTop
        frmHighPriorityMyNote.Height = objParent.GetGeminiConfig.HotNoteListHeight
        frmHighPriorityMyNote.Width = objParent.GetGeminiConfig.HotNoteListWidth

        frmHighPriorityMyNote.TopMost = True
        frmHighPriorityMyNote.TopMost = objParent.GetGeminiConfig.GetAlwaysTopMost
        frmHighPriorityMyNote.ShowInTaskbar = True
        frmHighPriorityMyNote.SetMyParentForm(Me)
        frmHighPriorityMyNote.PassHighPriorityList(GetHighPriorityList)
        frmHighPriorityMyNote.UpdateTheViewList()
        frmHighPriorityMyNote.Visible = True
        frmHighPriorityMyNote.Activate()
    End Sub

    ''' <summary>
    ''' Refreshes only when the list window exists and is visible, so calls before
    ''' ShowHighPriorityList do nothing.
    ''' </summary>
    Friend Sub UpdateHighPriorityListView()
        If frmHighPriorityMyNote Is Nothing = False Then
            If frmHighPriorityMyNote.Visible = True Then
                frmHighPriorityMyNote.UpdateTheViewList()
            End If
        End If
    End Sub

    Friend Function GetHighPriorityList() As HighPriorityList
        Return lstHighPriorityList
    End Function

    ''' <summary>
    ''' Changes only the open window's menu check and flag; this method does not touch
    ''' lstHighPriorityList.
    ''' </summary>
    Friend Sub TurnOffHighPriorityCheck(ByVal TxnORListID As String)
        Dim intIndex As Integer = IsThereSameMyNote(TxnORListID)
        If intIndex >= 0 Then
            With DirectCast(lstMyNote.Item(intIndex), FrmMyNote)
                .MenuItem_SetAsHotNote.Checked = False
                .SetHighPriorityFlag(False)
            End With
        End If
    End Sub

#Region "Sub Form Functions"

    ''' <summary>
    ''' Modal warning with text centred vertically; the captioned overload differs only in its
    ''' title.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)

        Dim frmNotice As FrmNotice = New FrmNotice
        frmNotice.Text = "Warning"
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.MiddleLeft
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False

        frmNotice.ShowDialog()

    End Sub

    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strCaption As String)

        Dim frmNotice As FrmNotice = New FrmNotice
        frmNotice.Text = strCaption
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.MiddleLeft
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False

        frmNotice.ShowDialog()

    End Sub

#End Region

    ''' <summary>
    ''' Hands the record's ID and mode to the parent window.
    ''' </summary>
    Friend Sub ShowSourceLinkWithQBRecord(ByVal QBRecord As QBRecordItem)
        objParent.ShowGeminiWithShowLinkedPrompt(QBRecord.GetListTxnID, QBRecord.GetQBRecordMode)
    End Sub

    ''' <summary>
    ''' Requires ShowHighPriorityList to have run at least once, since it reads
    ''' frmHighPriorityMyNote's bounds; they are stored in the config before the parent closes the
    ''' list.
    ''' </summary>
    Friend Sub SaveFormPosAndSize()
        objParent.GetGeminiConfig().HotNoteListLeft = frmHighPriorityMyNote.Left
        objParent.GetGeminiConfig().HotNoteListTop = frmHighPriorityMyNote.Top
        objParent.GetGeminiConfig().HotNoteListHeight = frmHighPriorityMyNote.Height
        objParent.GetGeminiConfig().HotNoteListWidth = frmHighPriorityMyNote.Width
        objParent.CloseHotNoteList()
    End Sub

End Class
