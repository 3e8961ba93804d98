''' <summary>
''' Dialog owned by a FrmReLink that lets the user pick search results. On load it hides the report
''' button, relabels the select button "OK" and sets the title. On OK it copies every entry in
''' lbx_Result into the owner's lbx_Search_Result, replacing what was there, and then closes.
''' Double-clicking a result is overridden to do nothing, so only OK passes results back.
''' </summary>
Friend Class FrmTxnListSearchForReLink

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub FrmTxnListSearchForReLink_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btn_ShowReport.Visible = False
        btn_Select.Text = "OK"
        Me.Text = "Search for ReLink - SourceLink"
    End Sub

    Protected Overrides Sub btn_Select_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SelectedListbox As ListBox
        Dim i As Integer

        ' The owner must be a FrmReLink; any other owner makes this cast throw.
        SelectedListbox = CType(Me.Owner, FrmReLink).lbx_Search_Result
        SelectedListbox.Items.Clear()

        For i = 0 To Me.lbx_Result.Items.Count() - 1
            SelectedListbox.Items.Add(Me.lbx_Result.Items(i))
        Next

        ' The Integer count is treated as a Boolean, so any nonzero count selects the first copied
        ' entry, while an empty result leaves the owner's list with no selection.
        If SelectedListbox.Items.Count Then
            SelectedListbox.SelectedIndex = 0
        End If
        Me.Close()
    End Sub

    Protected Overrides Sub lbx_Result_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbx_Result.DoubleClick
        '''''nothing
    End Sub

End Class
