'set the datatype of each column
Friend Class ListViewTagForColumn
    ''' <summary>
    ''' Holds one type name per column in AddColumn call order, so the Nth call describes column
    ''' N.
    ''' </summary>
    Private objArrayList As New ArrayList()

    Friend Enum enmColumnDataType
        _Unknown_
        StringValue
        DateValue
        AmountValue
        IntegerValue
    End Enum

    Friend Sub AddColumn(ByVal DataType As enmColumnDataType)

        ' The enum name is stored as text, and GetColumnType maps it back by name.
        objArrayList.Add(DataType.ToString())

    End Sub

    'Get the data type of any column
    Friend Function GetColumnType(ByVal Index As Integer) As enmColumnDataType

        Try

            'Check for Index range
            If Index >= objArrayList.Count() Then
                GetColumnType = enmColumnDataType._Unknown_
                Exit Function
            End If

            Dim strType As String = CType(objArrayList.Item(Index), String)
            If strType = enmColumnDataType.AmountValue.ToString Then

                GetColumnType = enmColumnDataType.AmountValue
                Exit Function

            ElseIf strType = enmColumnDataType.DateValue.ToString Then

                GetColumnType = enmColumnDataType.DateValue
                Exit Function

            ElseIf strType = enmColumnDataType.IntegerValue.ToString Then

                GetColumnType = enmColumnDataType.IntegerValue
                Exit Function

            ElseIf strType = enmColumnDataType.StringValue.ToString Then

                GetColumnType = enmColumnDataType.StringValue
                Exit Function

            End If

            'Unknow type encountered
            GetColumnType = enmColumnDataType._Unknown_

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ListViewTaG")
            GetColumnType = enmColumnDataType._Unknown_
        End Try

    End Function

End Class


'Sort each column base on its data value (type of data)
Public Class ListViewColumnSorter
    Implements IComparer
    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer

#Region " Constructor "

    Public Sub New()

        ' Initialize the column to '0'.
        ColumnToSort = 0
        ' Initialize the sort order to 'none'.
        OrderOfSort = SortOrder.None
        ' Initialize the CaseInsensitiveComparer object.
        ObjectCompare = New CaseInsensitiveComparer()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' A cell that does not parse as its column's type, such as "N/A", sorts before every value.
    ''' Any other failure in a comparison, such as a cast or missing subitem, shows a message box
    ''' and returns 0. The pair then counts as equal, and the box can appear once per compared
    ''' pair.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim compareResult As Integer

        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        Try
            ' Cast the objects to be compared to ListViewItem objects
            listviewX = CType(x, ListViewItem)
            listviewY = CType(y, ListViewItem)

            'Determine the type of datavalue
            If listviewX.ListView.Tag IsNot Nothing Then

                Dim objColumnTag As ListViewTagForColumn = CType(listviewX.ListView.Tag, ListViewTagForColumn)

                'Compare them base on their type specification
                If objColumnTag.GetColumnType(ColumnToSort) = ListViewTagForColumn.enmColumnDataType.AmountValue Then

                    ' Substring(1) drops the first character, such as a currency sign, before
                    ' parsing. With the current culture, "$1,250.00" becomes 1250.
                    compareResult = ObjectCompare.Compare(ParseCell(listviewX.SubItems(ColumnToSort).Text, Function(s) Double.Parse(s.Substring(1))), ParseCell(listviewY.SubItems(ColumnToSort).Text, Function(s) Double.Parse(s.Substring(1))))

                ElseIf objColumnTag.GetColumnType(ColumnToSort) = ListViewTagForColumn.enmColumnDataType.DateValue Then

                    ' Date.Parse reads the text with the current culture.
                    compareResult = ObjectCompare.Compare(ParseCell(listviewX.SubItems(ColumnToSort).Text, Function(s) Date.Parse(s)), ParseCell(listviewY.SubItems(ColumnToSort).Text, Function(s) Date.Parse(s)))

                ElseIf objColumnTag.GetColumnType(ColumnToSort) = ListViewTagForColumn.enmColumnDataType.IntegerValue Then

                    compareResult = ObjectCompare.Compare(ParseCell(listviewX.SubItems(ColumnToSort).Text, Function(s) Integer.Parse(s)), ParseCell(listviewY.SubItems(ColumnToSort).Text, Function(s) Integer.Parse(s)))

                ElseIf objColumnTag.GetColumnType(ColumnToSort) = ListViewTagForColumn.enmColumnDataType.StringValue Then

                    compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

                Else

                    'Unknown data type, so treat it as text
                    compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

                End If
            Else

                'Without column type information, sort as text
                compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
            End If

            ' Calculate correct return value based on object comparison
            If (OrderOfSort = SortOrder.Ascending) Then
                Compare = compareResult
            ElseIf (OrderOfSort = SortOrder.Descending) Then
                Compare = (-compareResult)
            Else
                ' With SortOrder.None every pair is equal, so the sort imposes no order.
                Compare = 0
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Compare = 0
        End Try

    End Function

    ''' <summary>
    ''' The cell's value, or Nothing when the text does not parse. The comparer puts Nothing
    ''' before every value, so such cells sort together at one end.
    ''' </summary>
    Private Function ParseCell(ByVal strText As String, ByVal funParse As Func(Of String, Object)) As Object
        Try
            Return funParse(strText)
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentOutOfRangeException OrElse TypeOf ex Is OverflowException
            Return Nothing
        End Try
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' This is a subitem index, where 0 is the item's own text. An index beyond the subitems
    ''' throws inside Compare and is caught there.
    ''' </summary>
    Public Property SortColumn() As Integer
        Get
            SortColumn = ColumnToSort
        End Get
        Set(ByVal value As Integer)
            ColumnToSort = value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Order = OrderOfSort
        End Get
        Set(ByVal value As SortOrder)
            OrderOfSort = value
        End Set
    End Property

#End Region

End Class
