''' <summary>
''' Keeps an ordered list of linked file and folder paths that callers address by index, with a
''' nominal size of ten. Each entry is a private LinkedItemInfo holding a path, a link type, and an
''' after-save option with its destination. Most index checks return False, "" or _Unknown_ for an
''' index past the end instead of throwing. Removing a file link records its path in a second list,
''' read back through GetNumberOfRemovedItems and GetRemovedFileFullPath. Path helpers split on both
''' "\" and "/". GetShortFileName measures text in a LinkLabel's font so that a name fits the
''' label's width.
''' </summary>
Friend Class ListOfLinkedItems

#Region "Variable declarations"

    ''' <summary>
    ''' Used as the starting capacity of the lists and as the size IsTheListFull and
    ''' GetMaxNumberOfLinkedItem report. An ArrayList still grows past its capacity, so this number
    ''' does not limit adding.
    ''' </summary>
    Private Const MAX_NUM_OF_ITEMS As Integer = 10
    Private objArrListOfLinkedItems As ArrayList
    Private intMaxLinkNumber As Integer
    ''' <summary>
    ''' Inside this class the flag is only set, read and copied by DeepClone. Its meaning depends on
    ''' the callers.
    ''' </summary>
    Private bolEverChanged As Boolean

    Private objBackupArrListOfLinkedItems As ArrayList
    Private intBackupMaxLinkNumber As Integer

    Private bolIsBackupAvailable As Boolean

    ''' <summary>
    ''' Holds the full path strings of removed file links, in the order they were removed. Only
    ''' ResetTheLink empties it.
    ''' </summary>
    Private objArrListOfRemovedItems As ArrayList

#End Region

#Region "Enums"
    Friend Enum LinkType
        _Unknown_
        File
        Folder
    End Enum

    'Option available after the file is saved
    Friend Enum AfterSaveOption
        Unchange
        MoveTo
        CopyTo
        ''' <summary>
        ''' GetAfterSaveOptionByIndex returns this value for an index it rejects.
        ''' </summary>
        _Unknown_
    End Enum

#End Region


    'Structure for each item in the list
    Private Class LinkedItemInfo

#Region "Variable declarations"

        Private strFullPath As String
        Private enmLinkType As LinkType
        Private strAfterSavePath As String
        Private enmAfterSaveOption As AfterSaveOption

#End Region

#Region "Constructor"

        ''' <summary>
        ''' A new item starts with no destination path and the Unchange option. AddFileLink with
        ''' three arguments then sets both.
        ''' </summary>
        Friend Sub New(ByVal strFullPath As String, ByVal enmLinkType As LinkType)

            Me.strFullPath = strFullPath
            Me.enmLinkType = enmLinkType

            strAfterSavePath = ""
            enmAfterSaveOption = AfterSaveOption.Unchange
        End Sub

#End Region

#Region "Set"

        Friend Sub SetFullPath(ByVal tempStr As String)
            Me.strFullPath = tempStr
        End Sub

        Friend Sub SetLinkType(ByVal enmLinkType As LinkType)
            Me.enmLinkType = enmLinkType
        End Sub

        Friend Sub SetAfterSavePath(ByVal strDestination As String)
            Me.strAfterSavePath = strDestination
        End Sub

        Friend Sub SetAfterSaveOption(ByVal enmSaveOption As AfterSaveOption)
            Me.enmAfterSaveOption = enmSaveOption
        End Sub

#End Region

#Region "Get"

        Friend Function GetFullPath() As String
            GetFullPath = Me.strFullPath
        End Function

        Friend Function GetLinkType() As LinkType
            GetLinkType = Me.enmLinkType
        End Function

        Friend Function GetAfterSavePath() As String
            GetAfterSavePath = Me.strAfterSavePath
        End Function

        Friend Function GetAfterSaveOption() As AfterSaveOption
            GetAfterSaveOption = Me.enmAfterSaveOption
        End Function

#End Region

    End Class

#Region "Constructor"
    Public Sub New()

        ' The numbers given here are initial capacities only. Every list starts empty.
        objArrListOfLinkedItems = New ArrayList(MAX_NUM_OF_ITEMS)
        bolEverChanged = False
        objBackupArrListOfLinkedItems = New ArrayList(MAX_NUM_OF_ITEMS)
        bolIsBackupAvailable = False
        objArrListOfRemovedItems = New ArrayList(MAX_NUM_OF_ITEMS)

    End Sub
#End Region

#Region "Friend Function"

    ''' <summary>
    ''' Builds a new list by re-adding each path through AddFileLink or AddFolderLink in the same
    ''' order, so the clone holds new LinkedItemInfo objects and indexes match the source. The
    ''' removed-path strings are copied into the clone's own list. Editing the clone's lists does
    ''' not change this object's lists.
    ''' </summary>
    Friend Function DeepClone() As ListOfLinkedItems

        Dim intIndex As Integer
        DeepClone = New ListOfLinkedItems
        DeepClone.SetEverChanged(Me.GetEverChanged())
        DeepClone.SetMaxLinkNumber(Me.GetMaxLinkNumber())

        Dim objTempLinkedItemInfo As LinkedItemInfo

        For intIndex = 0 To GetNumberofFiles() - 1

            objTempLinkedItemInfo = CType(objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo)

            If objTempLinkedItemInfo.GetLinkType() = LinkType.File Then
                Call DeepClone.AddFileLink(objTempLinkedItemInfo.GetFullPath())
            ElseIf objTempLinkedItemInfo.GetLinkType() = LinkType.Folder Then
                Call DeepClone.AddFolderLink(objTempLinkedItemInfo.GetFullPath())
            End If
        Next

        'Copy the list of removed items
        For intIndex = 0 To objArrListOfRemovedItems.Count() - 1
            DeepClone.objArrListOfRemovedItems.Add(Me.objArrListOfRemovedItems.Item(intIndex))
        Next

    End Function

    Friend Sub SetMaxLinkNumber(ByVal intMaxLinkNum As Integer)
        intMaxLinkNumber = intMaxLinkNum
    End Sub

    Friend Sub SetEverChanged(ByVal bolEverChangedFlag As Boolean)
        bolEverChanged = bolEverChangedFlag
    End Sub

    Friend Function GetMaxLinkNumber() As Integer
        GetMaxLinkNumber = intMaxLinkNumber
    End Function

    Friend Function GetEverChanged() As Boolean
        GetEverChanged = bolEverChanged
    End Function
#End Region

#Region "Method"

    'Add and modify/remove

    Public Sub AddFileLink(ByVal strFilePath As String)
        Me.objArrListOfLinkedItems.Add(New LinkedItemInfo(strFilePath, LinkType.File))
    End Sub

    Public Sub AddFileLink(ByVal strFilePath As String, ByVal AfterLinkOption As ListOfLinkedItems.AfterSaveOption, ByVal strAfterLinkFullPath As String)
        Dim intIndex As Integer
        ' ArrayList.Add returns the index of the new item. Passing that index straight to
        ' SetAfterSaveOption sets the option and the destination on the item just added.
        intIndex = Me.objArrListOfLinkedItems.Add(New LinkedItemInfo(strFilePath, LinkType.File))
        Me.SetAfterSaveOption(intIndex, AfterLinkOption, strAfterLinkFullPath)
    End Sub

    Public Sub AddFolderLink(ByVal strFolderPath As String)
        Me.objArrListOfLinkedItems.Add(New LinkedItemInfo(strFolderPath, LinkType.Folder))
    End Sub

    ''' <summary>
    ''' Replaces only the path. The stored link type and the after-save settings stay as they were.
    ''' </summary>
    Public Function ModifyItemLink(ByVal strFullPath As String, ByVal intIndex As Integer) As Boolean

        If intIndex > Me.GetNumberofFiles() Then
            ModifyItemLink = False
        Else

            Dim objTempLinkedItemInfo As LinkedItemInfo
            objTempLinkedItemInfo = CType(objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo)
            objTempLinkedItemInfo.SetFullPath(strFullPath)

            ModifyItemLink = True

        End If

    End Function

    Public Function RemoveItemLink(ByVal intIndex As Integer) As Boolean

        If intIndex >= GetNumberofFiles() Then

            RemoveItemLink = False

        Else
            'store File path of to the Removed list for later file deletion
            If CType(objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetLinkType() = LinkType.File Then

                ' The path is read before RemoveAt runs. After RemoveAt the same index refers to
                ' the next item. Folder links are removed without being recorded.
                Me.objArrListOfRemovedItems.Add(CType(objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath())


            End If


            Me.objArrListOfLinkedItems.RemoveAt(intIndex)

            RemoveItemLink = True
        End If

    End Function


    'Get method
    Public Function GetItemType(ByVal intIndex As Integer) As LinkType

        If intIndex >= Me.GetNumberofFiles() Then
            GetItemType = LinkType._Unknown_

        Else

            GetItemType = CType(objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetLinkType()

        End If

    End Function

    ' Get folder or file type base on the structure of string
    Public Function GetItemType(ByVal strFullPath As String) As LinkType

        ' Only a trailing backslash marks a folder. For example, "C:\Docs\" is a Folder, while
        ' "C:\Docs" and "C:/Docs/" are both File.
        If strFullPath.EndsWith("\") = True Then

            GetItemType = LinkType.Folder

        Else

            GetItemType = LinkType.File

        End If

    End Function


    Public Function GetFullPath(ByVal intIndex As Integer) As String
        If intIndex >= Me.GetNumberofFiles() Then

            GetFullPath = ""

        Else

            Dim OutputStr As String = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath()
            GetFullPath = OutputStr

        End If
    End Function

    ''' <summary>
    ''' Trims one level from the stored path and rejoins the parts with "\". Any "/" in the input
    ''' comes back as "\", and the result always ends in "\".
    ''' </summary>
    Public Function GetFullPathWithoutFileName(ByVal intIndex As Integer) As String
        If intIndex > Me.GetNumberofFiles() Then

            GetFullPathWithoutFileName = ""

        Else
            ' FileName and FolderName

            Dim OutputStr As String = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath()
            Dim i As Integer
            Dim tempFolderPath As String
            Dim strFolderPathInArray() As String

            'Remove file name
            If GetItemType(intIndex) = LinkType.Folder Then
                'Removing one level of Folder only
                strFolderPathInArray = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath().Split(New Char() {"\"c, "/"c})
                tempFolderPath = ""
                ' A folder path ends in "\", so its last split part is empty. For example,
                ' "C:\Docs\Work\" splits into {"C:","Docs","Work",""} of length 4, and parts 0 to
                ' 1 give "C:\Docs\".
                For i = 0 To strFolderPathInArray.Length - 3
                    tempFolderPath = tempFolderPath & strFolderPathInArray(i) & "\"
                Next

                GetFullPathWithoutFileName = tempFolderPath

            ElseIf GetItemType(intIndex) = LinkType.File Then

                Dim strFilePathInArray() As String = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath().Split(New Char() {"\"c, "/"c})
                Dim tempStr As String = ""
                ' For example, "C:\Docs\a.txt" splits into {"C:","Docs","a.txt"}. Parts 0 to 1
                ' give "C:\Docs\".
                For i = 0 To strFilePathInArray.Length - 2
                    tempStr = tempStr & strFilePathInArray(i) & "\"
                Next

                GetFullPathWithoutFileName = tempStr

            Else

                GetFullPathWithoutFileName = ""

            End If

        End If
    End Function

    'Get the file and folder name of the selected item
    Public Function GetFileName(ByVal intIndex As Integer) As String

        If intIndex > Me.GetNumberofFiles() Then
            GetFileName = ""

        Else

            Dim strFilePathInArray() As String = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath().Split(New Char() {"\"c, "/"c})
            ' This returns the text after the last backslash (or slash). For a folder path that ends in "\",
            ' it is an empty string.
            GetFileName = strFilePathInArray(strFilePathInArray.Length - 1)

        End If

    End Function
    Public Function GetFolderName(ByVal intIndex As Integer) As String
        If intIndex > Me.GetNumberofFiles() Then

            GetFolderName = ""

        Else

            Dim strFolderPathInArray() As String = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath().Split(New Char() {"\"c, "/"c})
            ' Takes the next-to-last part. For "C:\Docs\Work\" that is "Work", because the last
            ' part is empty. For the file "C:\Docs\a.txt" it is "Docs", the containing folder.
            GetFolderName = strFolderPathInArray(strFolderPathInArray.Length - 2)

        End If

    End Function

    'Get name (File or Folder) that fits inside the link label
    Public Function GetShortFileName(ByVal intIndex As Integer, ByVal objLinkLabel As LinkLabel) As String

        If intIndex > Me.GetNumberofFiles() Then

            GetShortFileName = ""

        Else

            Dim strFilePathInArray() As String = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetFullPath().Split(New Char() {"\"c, "/"c})
            Dim i As Integer
            ' The candidate name is the text after the last separator. For a folder path that ends
            ' in "\", this is empty, so it measures 0 wide and is returned unchanged.
            Dim tempStr As String = strFilePathInArray(strFilePathInArray.Length - 1)

            Dim objGraphics As System.Drawing.Graphics
            Dim sizeString As SizeF
            Dim intStringLengthInPixel As Integer
            objGraphics = objLinkLabel.CreateGraphics()
            sizeString = objGraphics.MeasureString(tempStr, objLinkLabel.Font())
            objGraphics.Dispose()
            intStringLengthInPixel = CInt(sizeString.Width())


            'Compare the widh of link label, if it exceed the length of the link label, then limit the name
            If intStringLengthInPixel > objLinkLabel.Width Then

                Dim objGraph As System.Drawing.Graphics
                Dim sizeStr As SizeF
                Dim intStrWidthInPixel As Integer
                objGraph = objLinkLabel.CreateGraphics()
                sizeStr = objGraph.MeasureString("..", objLinkLabel.Font())
                objGraph.Dispose()
                ' Room is kept for the ".." suffix. For example, a label 100 pixels wide with ".."
                ' measuring 10 gives a limit of 90.
                Dim intLimitWidth As Integer = objLinkLabel.Width - CInt(sizeStr.Width())

                i = 0


                ' The width starts at 0, so the loop runs when the limit is above 0. The whole name is wider
                ' than the label, so some prefix reaches the limit before i passes the name's
                ' length.
                While intStrWidthInPixel < intLimitWidth

                    Dim objGraph1 As System.Drawing.Graphics
                    Dim sizeStr1 As SizeF
                    Dim intStrWidthInPixel1 As Integer

                    i = i + 1

                    objGraph1 = objLinkLabel.CreateGraphics()
                    sizeStr1 = objGraph1.MeasureString(tempStr.Substring(0, i), objLinkLabel.Font())
                    objGraph1.Dispose()
                    intStrWidthInPixel1 = CInt(sizeStr1.Width())

                    intStrWidthInPixel = intStrWidthInPixel1

                End While


                ' The loop stops at the first prefix of length i whose width reaches the limit, so
                ' i - 1 characters are kept. If the 13th character first reaches 90 pixels, the
                ' result is the first 12 characters plus "..". Math.Max keeps the length at 0 or
                ' more.
                tempStr = tempStr.Substring(0, Math.Max(i - 1, 0)) & ".."

                Using objGraph2 As System.Drawing.Graphics = objLinkLabel.CreateGraphics()
                    ' Dots are then added one at a time while the text with one more dot would
                    ' still be narrower than the label. The trailing dots fill the space left by
                    ' the cut.
                    Do While CInt(objGraph2.MeasureString(tempStr & ".", objLinkLabel.Font()).Width()) < objLinkLabel.Width
                        tempStr = tempStr & "."
                    Loop
                End Using

                GetShortFileName = tempStr


            Else

                GetShortFileName = tempStr

            End If

        End If
    End Function

    'Get the number of LinkedItems
    Public Function GetNumberofFiles() As Integer
        GetNumberofFiles = Me.objArrListOfLinkedItems.Count()
    End Function
    Public Function IsTheListFull() As Boolean
        ' Full means exactly MAX_NUM_OF_ITEMS items. The add methods do not check this, so callers
        ' test it before adding.
        IsTheListFull = (Me.GetNumberofFiles() = MAX_NUM_OF_ITEMS)
    End Function

    Public Function IsThereData(ByVal intIndex As Integer) As Boolean

        ' True for any index below the count. A negative index therefore also returns True.
        If Me.GetNumberofFiles() > intIndex Then
            Return True
        Else
            Return False
        End If

    End Function

    'Check for duplicate
    Public Function IsThereSameFilePath(ByVal strFilePath As String) As Boolean
        Dim i As Integer
        Dim bolResult As Boolean = False
        i = 0
        ' The comparison is exact and case-sensitive: "C:\a.txt" does not match "c:\a.txt". The
        ' loop stops at the first match.
        Do While i < Me.GetNumberofFiles() And bolResult = False
            If GetFullPath(i).Equals(strFilePath) = True Then
                bolResult = True
            End If
            i = i + 1
        Loop

        Return bolResult

    End Function

    'Return the max number of item in the list
    Public Function GetMaxNumberOfLinkedItem() As Integer
        GetMaxNumberOfLinkedItem = ListOfLinkedItems.MAX_NUM_OF_ITEMS
    End Function

    'Clear all the list
    Public Sub ResetTheLink()

        ' Both lists are replaced with new empty ones. The max link number and the ever-changed
        ' flag keep their values.
        Me.objArrListOfLinkedItems = New ArrayList(MAX_NUM_OF_ITEMS)
        'reset the removedItem list as well
        Me.objArrListOfRemovedItems = New ArrayList(MAX_NUM_OF_ITEMS)

    End Sub

#Region "RemoveItem"
    'Info about the removed items
    Public Function GetNumberOfRemovedItems() As Integer
        GetNumberOfRemovedItems = Me.objArrListOfRemovedItems.Count()
    End Function

    'get full Path out of removed list
    Public Function GetRemovedFileFullPath(ByVal intIndex As Integer) As String
        If intIndex >= Me.GetNumberOfRemovedItems() Then
            Return ""
        Else
            Return CStr(Me.objArrListOfRemovedItems.Item(intIndex))
        End If
    End Function

#End Region

#Region "Set After Save Option"
    ''' <summary>
    ''' Sets the option and the destination together. This overload is the one the three-argument
    ''' AddFileLink uses.
    ''' </summary>
    Public Function SetAfterSaveOption(ByVal intIndex As Integer, ByVal enmAfterSaveOption As AfterSaveOption, ByVal strSaveLDestination As String) As Boolean
        If intIndex >= Me.GetNumberofFiles() Then
            SetAfterSaveOption = False
        Else

            Dim objTempLinkedItemInfo As LinkedItemInfo
            objTempLinkedItemInfo = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo)
            objTempLinkedItemInfo.SetAfterSaveOption(enmAfterSaveOption)
            objTempLinkedItemInfo.SetAfterSavePath(strSaveLDestination)

            SetAfterSaveOption = True
        End If

    End Function

    Public Function SetAfterSaveOption(ByVal intIndex As Integer, ByVal enmAfterSaveOption As AfterSaveOption) As Boolean
        If intIndex > Me.GetNumberofFiles() Then
            SetAfterSaveOption = False
        Else

            Dim objTempLinkedItemInfo As LinkedItemInfo
            objTempLinkedItemInfo = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo)
            objTempLinkedItemInfo.SetAfterSaveOption(enmAfterSaveOption)
            SetAfterSaveOption = True
        End If

    End Function

    Public Function SetAfterSavePath(ByVal intIndex As Integer, ByVal strSaveLDestination As String) As Boolean
        If intIndex > Me.GetNumberofFiles() Then
            SetAfterSavePath = False
        Else

            Dim objTempLinkedItemInfo As LinkedItemInfo
            objTempLinkedItemInfo = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo)
            objTempLinkedItemInfo.SetAfterSavePath(strSaveLDestination)
            SetAfterSavePath = True
        End If


    End Function

    ''' <summary>
    ''' An index that this check lets through but that is not below the count reaches
    ''' ArrayList.Item, which throws.
    ''' </summary>
    Public Function GetAfterSaveOptionByIndex(ByVal intIndex As Integer) As AfterSaveOption

        If intIndex > Me.GetNumberofFiles() Then

            GetAfterSaveOptionByIndex = AfterSaveOption._Unknown_

        Else
            GetAfterSaveOptionByIndex = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetAfterSaveOption()
        End If

    End Function

    Public Function GetAfterSavePathByIndex(ByVal intIndex As Integer) As String

        If intIndex > Me.GetNumberofFiles() Then

            GetAfterSavePathByIndex = ""

        Else

            GetAfterSavePathByIndex = CType(Me.objArrListOfLinkedItems.Item(intIndex), LinkedItemInfo).GetAfterSavePath()

        End If

    End Function

#End Region

#End Region

End Class
