''' <summary>
''' Generates automatic file names for linked records and for images, all built around a
''' month-day-year token from GetDateString. GetTFAutoFileName picks a dot-separated pattern by the
''' record's mode. Placeholder modes get today's date and NewRecord, and list-style modes get the
''' entity name. Transaction modes get the transaction date or today, the reference number and the
''' amount in dollars, and every pattern but Company ends in Link plus the one-based index.
''' GetTNAutoFileName names images from a one-based index, the date and a 12-hour time token, and
''' GetTwoDigitString supplies the zero-padded two-digit pieces for day, year, hour and minute.
''' </summary>
Friend Module AutoFileNameHelper
    Friend Function GetTFAutoFileName(ByVal objQBRecord As QBRecordItem, ByVal intIndexNumber As Integer) As String
        'this is the master sub
        ' Return value is the auto file name.

        ' for _Empty_ , _InsufficientPermission_ , _ListGroup _ , _
        '_NotFound_, _TransactionGroup _ , _UnexpectedError_ ' then get the default name

        If objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ _
        Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._InsufficientPermission_ _
        Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._ListGroup _
        Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ _
        Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._TransactionGroup _
        Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType._UnexpectedError_ Then

            ' Placeholder modes use today's date and the fixed word NewRecord, so index 0 on 5
            ' March 2024 gives Mar0524.NewRecord.Link1.
            Return GetDateString(Date.Today) & ".NewRecord.Link" & (intIndexNumber + 1).ToString


        ElseIf objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Customer Then

            'then the name should be like: 
            '    -- REFERENCE DATE.Customer.EntityName.Link1/2/3

            Dim strFileName As String = ""

            strFileName = GetDateString(Date.Today)
            strFileName = strFileName & "." & objQBRecord.GetQBRecordMode.ToString
            ' Customer names keep only the part after the last colon, unlike the next branch,
            ' which uses the whole entity name.
            Dim strEntityNameArray() As String = objQBRecord.GetEntityName.Split(":"c)
            strFileName = strFileName & "." & strEntityNameArray(strEntityNameArray.Length - 1)
            strFileName = strFileName & ".Link" & (intIndexNumber + 1).ToString

            Return strFileName

        ElseIf objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Vendor _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Item _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Account _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Employee _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.OtherName Then


            'then the name should be like: 
            '    -- REFERENCE DATE.Vendor/Account(etc).EntityName.Link1/2/3

            Dim strFileName As String = ""

            strFileName = GetDateString(Date.Today)
            strFileName = strFileName & "." & objQBRecord.GetQBRecordMode.ToString
            ' The full entity name is used here, colons included.
            strFileName = strFileName & "." & objQBRecord.GetEntityName

            strFileName = strFileName & ".Link" & (intIndexNumber + 1).ToString

            Return strFileName


        ElseIf objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Bill _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Then

            'then the name should be like: 
            '    -- REFERENCE DATE.Invoice(etc).RefNum.Amount.Link1/2/3

            Dim strFileName As String = ""

            ' A Date equal to Nothing is the default value, 1 January 0001, and is treated as no
            ' transaction date, so today's date is used instead.
            If objQBRecord.GetTxnDate() = Nothing Then
                strFileName = GetDateString(Date.Today)
            Else
                strFileName = GetDateString(objQBRecord.GetTxnDate)
            End If

            strFileName = strFileName & "." & objQBRecord.GetQBRecordMode.ToString

            ' The reference number is added only when it is non-empty.
            If objQBRecord.GetRefNumber.Length <> 0 Then strFileName = strFileName & objQBRecord.GetRefNumber

            ' Integer.MinValue marks a missing amount; otherwise cents are divided by 100, so
            ' 12345 becomes .$123.45, and 12340 becomes .$123.4 because Double formatting drops
            ' trailing zeros.
            If objQBRecord.GetAmountInCent <> Integer.MinValue Then strFileName = strFileName & ".$" & (Double.Parse(CStr(objQBRecord.GetAmountInCent)) / 100).ToString

            strFileName = strFileName & ".Link" & (intIndexNumber + 1).ToString

            Return strFileName


        ElseIf objQBRecord.GetQBRecordMode() = QBWorkHelper.QBRecordType.InventoryAdjustment _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Check _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Then

            'then the name should be like: 
            '    -- REFERENCE DATE.Check(etc).RefNum.Amount.Link1/2/3
            Dim strFileName As String = ""

            ' Uses the same date fallback and reference and amount steps as the Invoice branch;
            ' only the set of modes differs.
            If objQBRecord.GetTxnDate() = Nothing Then
                strFileName = GetDateString(Date.Today)
            Else
                strFileName = GetDateString(objQBRecord.GetTxnDate)
            End If

            strFileName = strFileName & "." & objQBRecord.GetQBRecordMode.ToString

            If objQBRecord.GetRefNumber.Length <> 0 Then strFileName = strFileName & objQBRecord.GetRefNumber

            If objQBRecord.GetAmountInCent <> Integer.MinValue Then strFileName = strFileName & ".$" & (Double.Parse(CStr(objQBRecord.GetAmountInCent)) / 100).ToString

            strFileName = strFileName & ".Link" & (intIndexNumber + 1).ToString

            Return strFileName

        ElseIf objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard _
            Or objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit Then

            'then the name should be like: 
            '    -- REFERENCE DATE.Check(etc).RefNum.Amount.Link1/2/3
            Dim strFileName As String = ""

            ' Again the same date, reference and amount steps as the Invoice branch, applied to
            ' bill payments and deposits.
            If objQBRecord.GetTxnDate() = Nothing Then
                strFileName = GetDateString(Date.Today)
            Else
                strFileName = GetDateString(objQBRecord.GetTxnDate)
            End If

            strFileName = strFileName & "." & objQBRecord.GetQBRecordMode.ToString

            If objQBRecord.GetRefNumber.Length <> 0 Then strFileName = strFileName & objQBRecord.GetRefNumber

            If objQBRecord.GetAmountInCent <> Integer.MinValue Then strFileName = strFileName & ".$" & (Double.Parse(CStr(objQBRecord.GetAmountInCent)) / 100).ToString

            strFileName = strFileName & ".Link" & (intIndexNumber + 1).ToString

            Return strFileName

        ElseIf objQBRecord.GetQBRecordMode = QBWorkHelper.QBRecordType.Company Then

            ' Company names use today's date and the whole entity name, and they end in the bare
            ' one-based index rather than a Link suffix.
            Return GetDateString(Date.Today) & "." & objQBRecord.GetEntityName & "." & (intIndexNumber + 1).ToString

        End If

        ' Any mode not listed in the branches above gets Nothing, so callers must handle a missing
        ' name.
        Return Nothing

    End Function

    Friend Function GetTNAutoFileName(ByVal intLinkIndex As Integer, ByVal objDate As Date) As String
        ' Image names are one-based: link index 0 taken at 14:30 on 9 January 2024 gives
        ' Img1.Jan0924.0230PM.
        Dim strFileName As String = "Img" & (intLinkIndex + 1).ToString & "."
        strFileName = strFileName & GetDateString(objDate) & "." & GetTimeString(objDate)

        Return strFileName

    End Function

    Private Function GetTwoDigitString(ByVal intVal As Integer) As String
        ' Works on the absolute value: 7 gives 07, 42 gives 42, and larger numbers keep their last
        ' two digits, so year 2024 gives 24 and -7 gives 07.
        If Math.Abs(intVal) < 10 Then Return "0" & Math.Abs(intVal).ToString
        If Math.Abs(intVal) < 100 Then Return Math.Abs(intVal).ToString

        Dim strNum As String = Math.Abs(intVal).ToString
        Return strNum.Substring(strNum.Length - 2)
    End Function

    Private Function GetTimeString(ByVal objDate As Date) As String
        ' Hours 12 to 23 are PM, and 13 to 23 are shifted down by 12, so 12:05 gives 1205PM and
        ' 13:05 gives 0105PM; midnight hours stay 00, so 00:10 gives 0010AM.
        If objDate.Hour > 11 Then
            Return GetTwoDigitString(If(objDate.Hour > 12, objDate.Hour - 12, objDate.Hour)) & GetTwoDigitString(objDate.Minute) & "PM"
        Else
            Return GetTwoDigitString(objDate.Hour) & GetTwoDigitString(objDate.Minute) & "AM"
        End If


    End Function


    Private Function GetDateString(ByVal objDate As Date) As String
        '    -- REFERENCE DATE.Vendor.VendorName.Link1/2/3
        '    -- REFERENCE DATE.Invoice.RefNum.Amount.Link1/2/3
        '    -- REFERENCE DATE.Check.RefNum.Amount.Link1/2/3

        Dim strReturn As String = ""
        ' The month becomes a three-letter English abbreviation; Date.Month always lies from 1 to
        ' 12, so exactly one of these lines matches.
        If objDate.Month = 1 Then strReturn = "Jan"
        If objDate.Month = 2 Then strReturn = "Feb"
        If objDate.Month = 3 Then strReturn = "Mar"
        If objDate.Month = 4 Then strReturn = "Apr"
        If objDate.Month = 5 Then strReturn = "May"
        If objDate.Month = 6 Then strReturn = "Jun"
        If objDate.Month = 7 Then strReturn = "Jul"
        If objDate.Month = 8 Then strReturn = "Aug"
        If objDate.Month = 9 Then strReturn = "Sep"
        If objDate.Month = 10 Then strReturn = "Oct"
        If objDate.Month = 11 Then strReturn = "Nov"
        If objDate.Month = 12 Then strReturn = "Dec"

        ' Day and year are both cut to two digits, so 5 March 2024 gives Mar0524, and years a
        ' century apart produce the same token.
        Return strReturn & GetTwoDigitString(objDate.Day) & GetTwoDigitString(objDate.Year)


    End Function

End Module
