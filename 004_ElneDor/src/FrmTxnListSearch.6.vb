Partial Friend Class FrmTxnListSearch
    Inherits System.Windows.Forms.Form

    Public WithEvents btn_Select As System.Windows.Forms.Button

    ''' <summary>
    ''' Returns True only for status 0. Every other code shows a notice and disables the result list
    ''' and all three buttons, so callers should stop on False.
    ''' </summary>
    Private Function CheckTxnResponseCode(ByVal intStatusCode As Integer) As Boolean
        If intStatusCode = 0 Then
            ' no problem
            lbx_Result.Enabled = True
            btn_Select.Enabled = True
            btn_ShowReport.Enabled = True
            btn_PrintALL.Enabled = True

            Return True
        ElseIf intStatusCode = 1 Or intStatusCode = 500 Then
            ShowSmallNoticeWindow("No match found in QuickBooks.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False

            Return False

        ElseIf intStatusCode = 3260 Then
            ShowSmallNoticeWindow("This is a restricted area." & vbCrLf & "Please contact Admin user.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False

            Return False
        Else
            ' Any other code is shown with its number, e.g. 3100 gives "Unexpected return from
            ' QuickBooks. (3100 )".
            ShowSmallNoticeWindow("Unexpected return from QuickBooks. (" & intStatusCode.ToString & " )")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            btn_PrintALL.Enabled = False

            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rules as CheckTxnResponseCode, plus 3150 for an invalid name. btn_PrintALL is never
    ''' changed here and keeps its previous state.
    ''' </summary>
    Private Function CheckListResponseCode(ByVal intStatusCode As Integer, _
                                            ByVal strListName As String) As Boolean
        If intStatusCode = 0 Then
            ' no problem
            lbx_Result.Enabled = True
            btn_Select.Enabled = True
            btn_ShowReport.Enabled = True

            Return True
        ElseIf intStatusCode = 1 Or intStatusCode = 500 Then
            ShowSmallNoticeWindow("No match found in QuickBooks.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False

            Return False
        ElseIf intStatusCode = 3150 Then
            ' strListName is inserted as is, e.g. "Customer" gives "Please enter valid Customer
            ' Name."
            ShowSmallNoticeWindow("Please enter valid " & strListName & " Name.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False

            Return False
        ElseIf intStatusCode = 3260 Then
            ShowSmallNoticeWindow("This is a restricted area." & vbCrLf & "Please contact Admin user.")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            Return False
        Else
            ShowSmallNoticeWindow("Unexpected return from QuickBooks. (" & intStatusCode.ToString & " )")
            lbx_Result.Enabled = False
            btn_Select.Enabled = False
            btn_ShowReport.Enabled = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Owner must be a FrmSLBase, since it is cast twice below. An empty list still opens the
    ''' dialog with an empty ArrayList.
    ''' </summary>
    Private Sub btn_PrintALL_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btn_PrintALL.Click
        Dim i As Integer

        ' Items are copied in list order into a new ArrayList, so the dialog does not use the
        ' ListBox collection itself.
        Dim arlstItemsList As New ArrayList
        For i = 0 To lbx_Result.Items.Count - 1
            arlstItemsList.Add(lbx_Result.Items.Item(i))
        Next i

        Dim frmPrintAll As New FrmBatchPrintAll
        frmPrintAll.SetSLBase(CType(Owner, FrmSLBase))
        frmPrintAll.SetListOfQBrecordAndItsList(arlstItemsList)

        frmPrintAll.TopMost = True
        ' The configured setting decides the final TopMost value.
        frmPrintAll.TopMost = CType(Owner, FrmSLBase).GetGeminiConfig().GetAlwaysTopMost()
        frmPrintAll.ShowDialog()

    End Sub
#Region "Class Member"
    ''' <summary>
    ''' Explicit values keep each mode's integer the same if members are reordered.
    ''' </summary>
    Public Enum QBSearchMode As Integer
        TxnSearch = 0
        TxnSearchWithoutRefNumber = 1
        TxnSearchWithItem = 2

        ListSearch = 3
        ListSearchWithoutDate = 4
        ListSearchWithBalance = 5
    End Enum
#End Region
End Class
