Imports System.Windows.Forms

''' <summary>
''' One record's MyNote, opened and tracked by MyNoteController. ReadFromTheFile decrypts the
''' record's .SL file in the note folder and then keeps that file open for writing until the form
''' closes, so the controller's readable check tells other users the note is in use. Closing
''' writes the text back, or deletes the file when the text is empty.
''' </summary>
Friend Class FrmMyNote

    Private objMyParentController As MyNoteController
    Private strTxnListID As String = ""
    Private objQBRecord As New QBRecordItem
    Private bolHighPriority As Boolean
    Private strMyNoteFilePath As String
    ''' <summary>
    ''' Nothing when the note could not be read or taken; the note is then never written back.
    ''' </summary>
    Private objCryptoStream As System.Security.Cryptography.CryptoStream

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Set and Get"

    Friend Sub SetParent(ByVal MyParentController As MyNoteController)
        objMyParentController = MyParentController
    End Sub

    Friend Sub SetTxnListID(ByVal TxnORListID As String)
        strTxnListID = TxnORListID
    End Sub

    Friend Function GetTxnListID() As String
        Return strTxnListID
    End Function

    ''' <summary>
    ''' The record also gives the note its ID, so this comes before ReadFromTheFile.
    ''' </summary>
    Friend Sub SetQBRecord(ByVal QBRecord As QBRecordItem)
        objQBRecord = QBRecord
        strTxnListID = QBRecord.GetListTxnID
    End Sub

    ''' <summary>
    ''' The ID is kept: a record looked up by ID can come back without one.
    ''' </summary>
    Friend Sub SetQBRecordAndUpdateDisplay(ByVal QBRecord As QBRecordItem)
        objQBRecord = QBRecord
        UpdateDisplay()
    End Sub

    Friend Sub SetHighPriorityFlag(ByVal bolFlag As Boolean)
        bolHighPriority = bolFlag
        MenuItem_SetAsHotNote.Checked = bolFlag
    End Sub

#End Region

#Region "Read and Save"

    Friend Sub ReadFromTheFile()
        Dim strContent As String = ""
        Try
            strMyNoteFilePath = Callback.strNewMyNotePath & strTxnListID & Callback.STR_MYNOTE_EXTENSION
            If Encryption.CheckTheExistance(strMyNoteFilePath) = True Then
                ' DecryptFile reports its own failures and then leaves strContent Nothing.
                strContent = Nothing
                Encryption.DecryptFile(strMyNoteFilePath, strContent, Callback.STR_SKEY)
            End If
            UpdateDisplay()
            If strContent Is Nothing Then
                tbx_MyNote.ReadOnly = True
                Exit Sub
            End If
            tbx_MyNote.Text = strContent
            objCryptoStream = Encryption.EncryptFileStep1(strMyNoteFilePath, Callback.STR_SKEY)
        Catch ex As Exception
            tbx_MyNote.ReadOnly = True
            ShowNoticeWindow("Cannot open MyNote at this moment. [MN-101]" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub SaveMyNote()
        If objCryptoStream Is Nothing Then Exit Sub
        Encryption.EncryptFileStep2(tbx_MyNote.Text, objCryptoStream)
        objCryptoStream = Nothing
        ' An empty note leaves no file, so the record shows no MyNote.
        If tbx_MyNote.Text.Trim.Length = 0 Then
            Encryption.DeleteMyNote(strMyNoteFilePath)
        End If
    End Sub

    Private Sub UpdateDisplay()
        lbl_QBRecord.Text = objQBRecord.ToString
    End Sub

#End Region

#Region "Events"

    Private Sub FrmMyNote_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            SaveMyNote()
            objMyParentController.CloseMyNote(strTxnListID)
            objMyParentController.UpdateSourceLinkWindow()
        Catch ex As Exception
            ShowNoticeWindow("Cannot save MyNote. [MN-201]" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem_SetAsHotNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_SetAsHotNote.Click
        Try
            If bolHighPriority = False Then
                Dim objHotNote As New HighPriorityMyNoteItem
                objHotNote.setTxnListID(strTxnListID)
                objHotNote.setQBRecordType(objQBRecord.GetQBRecordMode)
                objHotNote.setPreview(objQBRecord.ToString)
                objHotNote.setTimeAdded(Now)
                objMyParentController.GetHighPriorityList.AddMyNoteIntoTheList(objHotNote)
                SetHighPriorityFlag(True)
            Else
                objMyParentController.GetHighPriorityList.RemoveMyNoteFromTheList(strTxnListID)
                SetHighPriorityFlag(False)
            End If
            objMyParentController.UpdateHighPriorityListView()
            objMyParentController.UpdateSourceLinkWindow()
        Catch ex As Exception
            ShowNoticeWindow("Cannot change the HotNote list. [MN-301]" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem_ShowSourceLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_ShowSourceLink.Click
        objMyParentController.ShowSourceLinkWithQBRecord(objQBRecord)
    End Sub

    Private Sub MenuItem_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Close.Click
        Me.Close()
    End Sub

#End Region

    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim frmNotice As New FrmNotice
        frmNotice.Text = "Warning"
        frmNotice.TopMost = True
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.MiddleLeft
        frmNotice.ShowDialog()
    End Sub

End Class
