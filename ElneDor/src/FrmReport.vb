''' <summary>
''' The report of the owning FrmTxnListSearch's results: its search criteria, then each record's
''' details and the paths of its linked items.
''' </summary>
Friend Class FrmReport

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The owner must be a FrmTxnListSearch (it shows this form with ShowDialog(Me)).
    ''' </summary>
    Private Sub FrmReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmSearch As FrmTxnListSearch = CType(Me.Owner, FrmTxnListSearch)
        Dim strReport As String = frmSearch.GetSearchCriteria()

        strReport &= "- Search Result -" & vbCrLf
        strReport &= "Number of records: " & frmSearch.lbx_Result.Items.Count.ToString & vbCrLf
        For Each objRecord As QBRecordAndItsList In frmSearch.lbx_Result.Items
            strReport &= " " & vbCrLf & objRecord.GetDetailInfo() & vbCrLf
            For i As Integer = 0 To objRecord.GetListOfLinkedFiles.GetNumberofFiles - 1
                strReport &= "   " & objRecord.GetListOfLinkedFiles.GetFullPath(i) & vbCrLf
            Next
        Next
        tbx_Report.Text = strReport
        tbx_Report.Select(0, 0)
    End Sub

End Class
