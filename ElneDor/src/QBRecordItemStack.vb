''' <summary>
''' Keeps a last-in-first-out history of at most ten QBRecordItem objects, with the newest at the
''' end of an ArrayList.
''' </summary>
Friend Class QBRecordItemStack
    Dim lstQBRecordList As ArrayList
    Private Const INT_MAX_NUM As Integer = 10
    Sub New()
        lstQBRecordList = New ArrayList
    End Sub
    Sub Push(ByVal objQBRecord As QBRecordItem)
        ' At the limit, index 0 holds the oldest record, so an eleventh push discards the first
        ' one pushed.
        If (lstQBRecordList.Count = INT_MAX_NUM) Then
            lstQBRecordList.RemoveAt(0)
        End If
        lstQBRecordList.Add(objQBRecord)
    End Sub

    Function Pop() As QBRecordItem
        Dim objReturnQBRecord As Object
        'remove the last one from the collection
        If (lstQBRecordList.Count <= 0) Then
            ' An empty stack returns Nothing rather than throwing; Peek does the same.
            Return Nothing
        Else

            objReturnQBRecord = lstQBRecordList.Item(lstQBRecordList.Count - 1)
            lstQBRecordList.RemoveAt(lstQBRecordList.Count - 1)

            Return DirectCast(objReturnQBRecord, QBRecordItem)
        End If
    End Function
    Function Peek() As QBRecordItem
        If (lstQBRecordList.Count > 0) Then
            Return DirectCast(lstQBRecordList.Item(lstQBRecordList.Count - 1), QBRecordItem)
        End If
        Return Nothing
    End Function
    Function GetNumberOfItem() As Integer
        Return lstQBRecordList.Count
    End Function
    Sub Clear()
        ' Swaps in a new list rather than emptying the old one.
        lstQBRecordList = New ArrayList
    End Sub
End Class
