''' <summary>
''' Shown when the links stored on a record and the links the user has added come to more than a
''' record holds: every link of both lists is listed, checked, and the user keeps at most that many.
''' Yes puts the kept links, stored ones first, into the second list (the links the main window
''' shows) and answers DialogResult.Yes; Cancel answers DialogResult.No and changes nothing.
''' </summary>
Friend Class FrmListViewSelection

    Private lstStoredLinks As ListOfLinkedItems
    Private lstUserLinks As ListOfLinkedItems

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend Sub PassTwoLists(ByVal lstFirst As ListOfLinkedItems, ByVal strFirstName As String, _
                            ByVal lstSecond As ListOfLinkedItems, ByVal strSecondName As String)
        lstStoredLinks = lstFirst
        lstUserLinks = lstSecond
        lvw_Links.Items.Clear()
        AddListItems(lstFirst, strFirstName)
        AddListItems(lstSecond, strSecondName)
        lbl_Msg.Text = "There are more than " & lstFirst.GetMaxNumberOfLinkedItem().ToString & " links." & vbNewLine & _
                       "Please select up to " & lstFirst.GetMaxNumberOfLinkedItem().ToString & " links to keep."
    End Sub

    Private Sub AddListItems(ByVal lstLinks As ListOfLinkedItems, ByVal strFrom As String)
        Dim i As Integer
        For i = 0 To lstLinks.GetNumberofFiles() - 1
            Dim objItem As New ListViewItem(lstLinks.GetFullPath(i))
            objItem.SubItems.Add(strFrom)
            objItem.Tag = lstLinks.GetItemType(i)
            objItem.Checked = True
            lvw_Links.Items.Add(objItem)
        Next
    End Sub

    Private Sub btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Yes.Click
        If lvw_Links.CheckedItems.Count > lstStoredLinks.GetMaxNumberOfLinkedItem() Then
            MsgBox("Please select up to " & lstStoredLinks.GetMaxNumberOfLinkedItem().ToString & " links.", MsgBoxStyle.Information, STR_APP_NAME)
            Exit Sub
        End If

        lstUserLinks.ResetTheLink()
        For Each objItem As ListViewItem In lvw_Links.CheckedItems
            If CType(objItem.Tag, ListOfLinkedItems.LinkType) = ListOfLinkedItems.LinkType.File Then
                lstUserLinks.AddFileLink(objItem.Text)
            Else
                lstUserLinks.AddFolderLink(objItem.Text)
            End If
        Next
        lstUserLinks.SetMaxLinkNumber(lstStoredLinks.GetMaxLinkNumber())
        lstUserLinks.SetEverChanged(True)

        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

End Class
