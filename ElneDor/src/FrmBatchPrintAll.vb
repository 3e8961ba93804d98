''' <summary>
''' Prints every linked file (not folder) of the search results through MultiFilePrint, each path
''' taken through the main window's file path mapping.
''' </summary>
Friend Class FrmBatchPrintAll

    Dim objSLBase As FrmSLBase
    Dim arlstQBRecordAndItsList As ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend Sub SetSLBase(ByVal frmBase As FrmSLBase)
        objSLBase = frmBase
    End Sub

    ''' <summary>
    ''' Call after SetSLBase: the count shown is of the mapped files. Print stays off with none.
    ''' </summary>
    Friend Sub SetListOfQBrecordAndItsList(ByVal arlstList As ArrayList)
        arlstQBRecordAndItsList = arlstList
        lbx_Records.Items.AddRange(arlstList.ToArray())
        Dim intFiles As Integer = GetListOfFiles().Count
        lbl_NumberOfFiles.Text = "Linked file(s) to print: " & intFiles.ToString
        btn_Print.Enabled = intFiles > 0
    End Sub

    Private Function GetListOfFiles() As ArrayList
        Dim arlstFiles As New ArrayList
        For Each objRecord As QBRecordAndItsList In arlstQBRecordAndItsList
            Dim lstLinked As ListOfLinkedItems = objRecord.GetListOfLinkedFiles
            For i As Integer = 0 To lstLinked.GetNumberofFiles - 1
                If lstLinked.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                    arlstFiles.Add(objSLBase.GetFilePathMappingCondition().GetReplacedPath(lstLinked.GetFullPath(i)))
                End If
            Next
        Next
        Return arlstFiles
    End Function

    Private Sub btn_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Print.Click
        Try
            Dim objMultiFilePrint As New MultiFilePrint(GetListOfFiles())
            objMultiFilePrint.[do](True, True)
            Me.Close()
        Catch ex As Exception
            Dim frmNotice As New FrmNotice
            frmNotice.Text = "Print Error"
            frmNotice.TopMost = True
            frmNotice.StartPosition = FormStartPosition.CenterScreen
            frmNotice.Label.Text = "Unexpected error has occurred. [FBPA-201]" & vbCrLf & ex.Message
            frmNotice.ShowDialog(Me)
        End Try
    End Sub

End Class
