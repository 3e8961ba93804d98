''' <summary>
''' Builds a file name from up to three configurable components of a QBRecordItem. GetMyOwnFileName
''' resolves each chosen component type through GetOwnNameComponent, then joins the results with
''' underscores. GetOwnNameComponent turns a component type into text taken from the record's entity
''' name, its mode, the link index, or one of its two miscellaneous fields. Where the record's mode
''' or field content gives nothing usable, it falls back to the placeholder texts NewRecord,
''' NoRefDate or NoRefNum. The module keeps no state, and each call works only from its arguments.
''' </summary>
Friend Module AfterLinkActionHelper
    Friend Function GetMyOwnFileName(ByVal objQBRecordItem As QBRecordItem, ByVal intIndexNum As Integer, ByVal objField1 As GeminiConfig.AutoNameComponentType, ByVal objField2 As GeminiConfig.AutoNameComponentType, ByVal objField3 As GeminiConfig.AutoNameComponentType) As String
        'Maybe the user chose:
        ' -- at prefix, use EntityName.
        ' -- at suffix, use Array

        If objField1 = GeminiConfig.AutoNameComponentType.Blank Then
            ' A blank first component is rejected: the user sees a message box, and the name falls
            ' back to the record mode's enum name, so the caller still gets a non-empty string.
            MsgBox("Error")
            Return objQBRecordItem.GetQBRecordMode.ToString
        End If


        ' Each component is resolved on its own, and a Blank or _Nothing_ component comes back as
        ' an empty string.
        Dim strField1 As String = GetOwnNameComponent(objQBRecordItem, intIndexNum, objField1)
        Dim strField2 As String = GetOwnNameComponent(objQBRecordItem, intIndexNum, objField2)
        Dim strField3 As String = GetOwnNameComponent(objQBRecordItem, intIndexNum, objField3)

        ' The first component is kept even when empty, while the second and third are appended
        ' with an underscore only when non-empty; for EntityName, LinkNum, Blank with entity
        ' Parent:Child and index 0 the result is Child_1.
        Dim strResult As String = strField1

        If strField2.Length > 0 Then strResult = strResult & "_" & strField2
        If strField3.Length > 0 Then strResult = strResult & "_" & strField3

        Return strResult

    End Function

    Private Function GetOwnNameComponent(ByVal objQBRecordItem As QBRecordItem, ByVal intIndexNum As Integer, ByVal objField As GeminiConfig.AutoNameComponentType) As String
        If objField = GeminiConfig.AutoNameComponentType.Blank Then Return ""

        'entity name
        If objField = GeminiConfig.AutoNameComponentType.EntityName Then

            ' Only the text after the last colon is kept, so Parent:Child gives Child; a name with
            ' no colon is returned whole, and an empty name yields an empty string.
            Dim strEntityNameArray() As String = objQBRecordItem.GetEntityName.Split(":"c)
            Return strEntityNameArray(strEntityNameArray.Length - 1)

        ElseIf objField = GeminiConfig.AutoNameComponentType.LinkNum Then

            ' The zero-based index becomes a one-based number, so index 0 gives 1.
            Return (intIndexNum + 1).ToString

        ElseIf objField = GeminiConfig.AutoNameComponentType.RecordType Then
            ' Placeholder modes that carry no real record are all named NewRecord; any other mode
            ' uses its enum name.
            If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ _
           Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._InsufficientPermission_ _
           Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._ListGroup _
           Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ _
           Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._TransactionGroup _
           Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType._UnexpectedError_ Then

                Return "NewRecord"
            Else
                Return objQBRecordItem.GetQBRecordMode.ToString
            End If

        ElseIf objField = GeminiConfig.AutoNameComponentType.RefDate Then
            'if this is company, then use 'NoRefDate'
            If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Company Then Return "NoRefDate"

            ' For Vendor and JournalEntry the date is read from MisFieldOne only, since both
            ' outcomes return here and the MisFieldTwo fallback below is never reached for them.
            If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Vendor _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry Then
                'if vendor or journal check whether the length of misfieldone is > 1
                Dim strArray() As String = objQBRecordItem.GetMisFieldOne.Split("/"c)
                ' A value counts as a date only if it holds at least one slash; slashes become
                ' dots, so 3/5/2024 gives 3.5.2024 and the component holds no slash.
                If strArray.Length > 1 Then
                    Return objQBRecordItem.GetMisFieldOne.Replace("/", ".")
                Else : Return "NoRefDate"
                End If
            End If

            'if all else fails, try misfieldtwo

            Dim strArray2() As String = objQBRecordItem.GetMisFieldTwo.Split("/"c)
            If strArray2.Length > 1 Then
                Return objQBRecordItem.GetMisFieldTwo.Replace("/", ".")
            Else : Return "NoRefDate"
            End If

        ElseIf objField = GeminiConfig.AutoNameComponentType.RefNum Then
            ' These modes always yield NoRefNum; for the remaining modes MisFieldOne is taken as
            ' the reference number, whereas for Vendor and JournalEntry the RefDate branch reads
            ' that same field as a date.
            If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Company _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Customer _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Vendor _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Item _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Check _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Employee _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.OtherName _
            Or objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Then

                Return "NoRefNum"
            Else
                If objQBRecordItem.GetMisFieldOne.Length = 0 Then
                    Return "NoRefNum"
                Else
                    Return objQBRecordItem.GetMisFieldOne
                End If

            End If

        ElseIf objField = GeminiConfig.AutoNameComponentType._Nothing_ Then
            Return ""
        End If


        ' A component type matched by none of the branches above yields an empty string.
        Return ""


    End Function


End Module
