''' <summary>
''' Dialog showing, for each file or folder linked in the owning FrmSLBase, whether its stored path
''' exists and, when the owner has path-mapping entries, the mapped path and whether that exists.
''' The owner provides the list, the mapping and the permanent fix; the view is rebuilt from it on
''' load and after each fix. Rows carry five cells when mapping entries exist and three otherwise,
''' so the column layout chosen in SetVerifyColumnsMode should agree with that state. Clicking a
''' header sorts the rows through the shared column sorter.
''' </summary>
Friend Class FrmVerifyLink

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Kept as a field so header clicks can change the column and direction of the same sorter the
    ''' list view uses.
    ''' </summary>
    Dim lvwColumnSorter As ListViewColumnSorter

    Private Sub VerifyWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvw_Result.View = System.Windows.Forms.View.Details
        lvw_Result.LabelEdit = False
        lvw_Result.CheckBoxes = False
        lvw_Result.AllowColumnReorder = False
        lvw_Result.GridLines = True

        lvwColumnSorter = New ListViewColumnSorter
        lvw_Result.ListViewItemSorter = lvwColumnSorter

        UpdateListviewDisplay()
    End Sub

    ''' <summary>
    ''' Chooses the five-column mapped layout or the three-column plain layout, and shows the
    ''' link-fix button only in the mapped layout.
    ''' </summary>
    Friend Sub SetVerifyColumnsMode(ByVal bolIsThereFilePathMappingSetting As Boolean)
        If bolIsThereFilePathMappingSetting Then
            lvw_Result.Columns.Clear()
            lvw_Result.Columns.Add("", 20, HorizontalAlignment.Right)
            ' The 124 covers the 20 + 50 + 50 fixed columns plus 4 spare, split between the two
            ' path columns; a 624-pixel-wide view gives each path column 250.
            lvw_Result.Columns.Add("Current Item Path", ((lvw_Result.Width - 124) \ 2), HorizontalAlignment.Left)
            lvw_Result.Columns.Add("Verified", 50, HorizontalAlignment.Left)
            lvw_Result.Columns.Add("After PathMapping", ((lvw_Result.Width - 124) \ 2), HorizontalAlignment.Left)
            lvw_Result.Columns.Add("Verified", 50, HorizontalAlignment.Left)
            btn_LinkFix.Enabled = True
            btn_LinkFix.Visible = True
        Else
            lvw_Result.Columns.Clear()
            lvw_Result.Columns.Add("", 20, HorizontalAlignment.Right)
            ' The 74 is the 20 + 50 fixed columns plus 4 spare; a 500-pixel-wide view gives the
            ' path column 426.
            lvw_Result.Columns.Add("Item Path", (lvw_Result.Width - 74), HorizontalAlignment.Left)
            lvw_Result.Columns.Add("Verified", 50, HorizontalAlignment.Left)
            btn_LinkFix.Enabled = False
            btn_LinkFix.Visible = False
        End If
    End Sub

    Private Sub btn_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        ' A caller using ShowDialog receives No when the user closes the window this way.
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the owner's current data, numbering rows from 1 in list order.
    ''' </summary>
    Private Sub UpdateListviewDisplay()
        Dim i As Integer
        Dim j As Integer = 0
        Dim lvi As System.Windows.Forms.ListViewItem
        Dim colLinkPath As String
        Dim strLinkMapped As String
        Dim strLinkMappedDir As String
        Dim intSNo As Integer

        lvw_Result.Items.Clear()

        Dim myListofLinkedItems As ListOfLinkedItems
        ' Fetched afresh on each rebuild, so rows reflect any change made by the permanent fix.
        myListofLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile
        For i = 0 To myListofLinkedItems.GetNumberofFiles - 1
            intSNo = i + 1
            'increase 1 to start 1.to n
            lvi = New System.Windows.Forms.ListViewItem(intSNo.ToString)
            ' Without this, the item's own style would override the dark red and white colouring
            ' of the "No" cells.
            lvi.UseItemStyleForSubItems = False
            colLinkPath = myListofLinkedItems.GetFullPath(i)
            lvi.SubItems.Add(colLinkPath)
            ' An item that is neither a File nor a Folder gets only the serial and path cells.
            If myListofLinkedItems.GetItemType(i) = ListOfLinkedItems.LinkType.File Then

                'verify file or folder exist
                If FileManager.FileExist(colLinkPath) Then
                    lvi.SubItems.Add("Yes")
                Else
                    lvi.SubItems.Add("No", System.Drawing.Color.DarkRed, System.Drawing.Color.White, lvi.Font)
                End If


                'Only execute after filepathmapping
                If CType(Owner, FrmSLBase).GetFilePathMappingCondition.GetNumberOfItmes() <> 0 Then

                    ' The mapped path is checked with the same test as the original, a file test
                    ' here and a directory test in the folder branch.
                    strLinkMapped = CType(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(colLinkPath)

                    'Mapped
                    lvi.SubItems.Add(strLinkMapped)


                    'If found a replaced path
                    If FileManager.FileExist(strLinkMapped) Then
                        lvi.SubItems.Add("Yes")
                    Else
                        lvi.SubItems.Add("No", System.Drawing.Color.DarkRed, System.Drawing.Color.White, lvi.Font)
                    End If

                End If

            ElseIf myListofLinkedItems.GetItemType(i) = ListOfLinkedItems.LinkType.Folder Then

                'verify file or folder exist
                If FileManager.DirectoryExist(colLinkPath) Then
                    lvi.SubItems.Add("Yes")
                Else
                    lvi.SubItems.Add("No", System.Drawing.Color.DarkRed, System.Drawing.Color.White, lvi.Font)
                End If

                'Only execute after filepathmapping
                If CType(Owner, FrmSLBase).GetFilePathMappingCondition.GetNumberOfItmes <> 0 Then


                    strLinkMappedDir = CType(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(colLinkPath)


                    lvi.SubItems.Add(strLinkMappedDir)
                    'If found a replaced path Ex: from ABCaaa to XYZbbb
                    If FileManager.DirectoryExist(strLinkMappedDir) Then
                        lvi.SubItems.Add("Yes")
                    Else
                        lvi.SubItems.Add("No", System.Drawing.Color.DarkRed, System.Drawing.Color.White, lvi.Font)
                    End If

                End If
            End If

            lvw_Result.Items.Add(lvi)
        Next
        Me.Controls.Add(Me.lvw_Result)
    End Sub

    Private Sub btn_LinkFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LinkFix.Click
        ' The owner applies the fix first, and then the rows are rebuilt so the Verified cells
        ' show the result.
        CType(Owner, FrmSLBase).PerformPermanentFixForCurrRecord()
        UpdateListviewDisplay()
    End Sub

    Private Sub lvw_Result_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw_Result.ColumnClick
        ' Determine whether the column is the same as the last column clicked.

        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                ' Clicking the same header again reverses the direction.
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; the default is ascending.
            lvwColumnSorter.SortColumn = e.Column
            ' A different column always starts ascending; for example, clicking column 2 after a
            ' descending column 1 sorts column 2 ascending.
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        lvw_Result.Sort()
    End Sub


End Class
