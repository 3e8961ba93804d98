''' <summary>
''' Keeps an ordered list of from/to text pairs and rewrites a path by applying every pair in the
''' order it was added. Each pair works on the output of the one before it. Pairs are added with
''' AddFilePathMappingCondition and read back by index. GetDetailInfo builds a readable listing of
''' them.
''' </summary>
Friend Class FilePathMappingCondition


       ''' <summary>
       ''' Holds only FilPathMappingConditionItem objects, in insertion order, which sets the order
       ''' of replacement.
       ''' </summary>
       Private objListOfItems As New ArrayList
       Friend Class FilPathMappingConditionItem
           Private strPMReplaceFrom As String = ""
           Private strPMReplaceTo As String = ""
           Sub New()
           End Sub
           Sub New(ByVal strReplaceFrom As String, ByVal strReplaceTo As String)
               strPMReplaceFrom = strReplaceFrom
               strPMReplaceTo = strReplaceTo
           End Sub
           Friend Sub SetReplaceFrom(ByVal strReplaceFrom As String)
               strPMReplaceFrom = strReplaceFrom
           End Sub
           Friend Sub SetReplaceTo(ByVal strReplaceTo As String)
               strPMReplaceTo = strReplaceTo
           End Sub
           Friend Function GetReplaceFrom() As String
               Return strPMReplaceFrom
           End Function
           Friend Function GetReplaceTo() As String
               Return strPMReplaceTo
           End Function

           ''' <summary>
           ''' String.Replace swaps every case-sensitive occurrence, so "C:\data\a.txt" with from
           ''' "C:\data" and to "D:\bak" becomes "D:\bak\a.txt"; an empty from-string makes it throw
           ''' ArgumentException.
           ''' </summary>
           Friend Function GetReplacedPath(ByVal strFullFilePath As String) As String
               Return strFullFilePath.Replace(strPMReplaceFrom, strPMReplaceTo)
           End Function
       End Class
       Friend Function GetNumberOfItmes() As Integer
           Return objListOfItems.Count()
       End Function
       Friend Function GetFilePathMappingConfitionItem(ByVal intIndex As Integer) As FilPathMappingConditionItem
           Dim objReturn As FilePathMappingCondition.FilPathMappingConditionItem
           ' An out-of-range index gives a new item with empty strings that is not in the list, so
           ' setting values on it changes nothing stored.
           If intIndex < 0 Or intIndex >= GetNumberOfItmes() Then
               objReturn = New FilePathMappingCondition.FilPathMappingConditionItem
           Else
               objReturn = CType(objListOfItems.Item(intIndex), FilePathMappingCondition.FilPathMappingConditionItem)
           End If
           Return objReturn
       End Function

       Friend Sub AddFilePathMappingCondition(ByVal strReplaceFrom As String, ByVal strReplaceTo As String)
           Dim objPMCI As New FilPathMappingConditionItem(strReplaceFrom, strReplaceTo)
           objListOfItems.Add(objPMCI)
       End Sub
       Friend Function GetReplacedPath(ByVal strFullPath As String) As String
           Dim strReturn As String = strFullPath
           Dim i As Integer
           ' Replacements chain: pairs ("a","b") then ("b","c") turn "a" into "c". With no pairs
           ' the input comes back unchanged.
           For i = 0 To GetNumberOfItmes() - 1
               Dim objPMCI As FilPathMappingConditionItem
               objPMCI = CType(objListOfItems.Item(i), FilPathMappingConditionItem)
               strReturn = objPMCI.GetReplacedPath(strReturn)
           Next
           Return strReturn
       End Function

       Friend Function GetDetailInfo() As String
           If GetNumberOfItmes() = 0 Then
               Return "(Empty)"
           End If
           Dim strReturn As String = ""
           For i As Integer = 0 To GetNumberOfItmes() - 1
               ' Each pair gets one line with its zero-based index, ending in a newline.
               strReturn = strReturn & "Index " & i.ToString() & ". " _
                   & "ReplaceFrom: " & GetFilePathMappingConfitionItem(i).GetReplaceFrom() _
                   & ", ReplaceTo: " & GetFilePathMappingConfitionItem(i).GetReplaceTo() _
                   & vbNewLine
           Next

           Return strReturn

       End Function

   End Class
