' Holds one accounting record or list entry as plain fields filled in through setter calls, and
' renders it as text. The record mode decides which fields the text uses and how they are
' labelled. The three miscellaneous string fields carry different data for each mode, as
' GetDetailInfo's labels show. QBRecordAndItsList pairs such a record with a ListOfLinkedItems and
' adds that list's count to the detail text. NodeTag.RecordNodeType lists the kinds of folder and
' record nodes as an enumeration.
Option Explicit On
Option Strict On

''' <summary>
''' Nothing passed to a setter is checked, and every getter returns the stored value as is, except
''' GetRefNumber. So the mode and the miscellaneous fields must be set consistently by the caller
''' for ToString and GetDetailInfo to make sense.
''' </summary>
Friend Class QBRecordItem
    Dim cstrEntityName As String
    Dim cstrListTxnID As String
    ''' <summary>
    ''' The meaning of MisFieldOne to MisFieldThree depends on the record mode. For a Customer they
    ''' hold company, created date and balance; for a Check they hold amount, check date and bank
    ''' account.
    ''' </summary>
    Dim cstrMisFieldOne As String
    Dim cstrMisFieldTwo As String
    Dim cstrMisFieldThree As String
    Dim cbolIsThereDataExt As Boolean
    ''' <summary>
    ''' Starts as _Empty_, so a freshly built item renders as "Empty" in ToString and shows only a
    ''' "[ _Empty_ ]" header in GetDetailInfo.
    ''' </summary>
    Dim cenmQBRecordMode As QBWorkHelper.QBRecordType = QBWorkHelper.QBRecordType._Empty_
    Dim cbolWaitingStatus As Boolean = False
    ''' <summary>
    ''' Both Boolean flags with no initializer start False by language default until their setters
    ''' are called.
    ''' </summary>
    Dim cbolMyNote As Boolean
    Dim cstrEntityListID As String
    Dim cstrRootEntityName As String
    Dim cstrRootEntityListID As String
    Dim cstrBankAccountName As String
    Dim cstrBankAccountListID As String
    Dim cstrRefNum As String
    ''' <summary>
    ''' The constructor sets this from Nothing, which for a DateTime gives DateTime.MinValue, so an
    ''' unset date reads as that minimum value.
    ''' </summary>
    Dim cobjTxnDate As DateTime
    ''' <summary>
    ''' Money is kept as a whole number of cents, so 12.34 is stored as 1234.
    ''' </summary>
    Dim cintAmountInCent As Integer

    ''' <summary>
    ''' String fields start as "" so the concatenations in ToString, GetDetailInfo and GetRefNumber
    ''' work before any setter runs. cstrListTxnID is the one string field not set here and stays
    ''' Nothing until SetListTxnID is called.
    ''' </summary>
    Public Sub New()
        cstrEntityName = ""

        cstrMisFieldOne = ""
        cstrMisFieldTwo = ""
        cstrMisFieldThree = ""

        cstrEntityListID = ""
        cstrRootEntityName = ""
        cstrRootEntityListID = ""
        cstrBankAccountName = ""
        cstrBankAccountListID = ""
        cstrRefNum = ""

        cobjTxnDate = Nothing
        ' Until SetAmount is called, GetAmountInCent returns Integer.MinValue rather than 0.
        cintAmountInCent = Integer.MinValue

    End Sub

    ''' <summary>
    ''' Builds a one-line label that starts with the mode's enum member name. Which fields follow
    ''' depends on which group of modes the current mode falls in.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strResult As String = ""

        ' Each condition compares the same mode value, and Or evaluates every comparison. The
        ' groups do not overlap, so at most one branch matches. Modes in this first group show
        ' only the entity name, for example "Vendor: Acme".
        If Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Customer _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Vendor _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Item _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Account _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Employee _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.OtherName _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Company _
            Then
            strResult = (Me.GetQBRecordMode.ToString) + ": " + Me.GetEntityName
        ElseIf Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate _
            Then
            ' For these document modes only MisFieldOne is shown, which GetDetailInfo labels as
            ' the document number.
            strResult = (Me.GetQBRecordMode.ToString) + ": " + Me.GetMisFieldOne
        ElseIf Me.GetQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit _
            Then
            ' For a JournalEntry, GetDetailInfo labels the entity name as the entry number and
            ' MisFieldOne as the date. For a VendorCredit, MisFieldOne is labelled as the credit
            ' date.
            strResult = (Me.GetQBRecordMode.ToString) + ": " + Me.GetEntityName + " - " + Me.GetMisFieldOne
        ElseIf Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Bill _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.InventoryAdjustment _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt _
            Then
            ' Here MisFieldTwo is shown, which GetDetailInfo labels as the date for most of these
            ' modes.
            strResult = (Me.GetQBRecordMode.ToString) + ": " + Me.GetEntityName + " - " + Me.GetMisFieldTwo
        ElseIf Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.Check _
            Or Me.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck _
            Then
            ' MisFieldOne is the amount for these modes, hence the "$". For example, a Deposit
            ' with entity "Checking", MisFieldOne "150.00" and MisFieldTwo "D" renders as
            ' "Deposit: Checking - $150.00 - D".
            strResult = (Me.GetQBRecordMode.ToString) + ": " + Me.GetEntityName + " - $" + Me.GetMisFieldOne + " - " + Me.GetMisFieldTwo
        ElseIf Me.GetQBRecordMode = QBWorkHelper.QBRecordType._Empty_ Then
            ' The placeholder modes get fixed words without a colon or any field values.
            strResult = "Empty"
        ElseIf Me.GetQBRecordMode = QBWorkHelper.QBRecordType._NotFound_ Then
            strResult = "NotFound"
        Else
            ' Any mode not listed above, such as one added to the enum later, falls back to the
            ' bare entity name with no mode prefix.
            strResult = Me.GetEntityName
        End If

        Return strResult

    End Function


    Public Sub SetEntityName(ByVal strEntityName As String)
        Me.cstrEntityName = strEntityName
    End Sub
    ''' <summary>
    ''' The transaction ID is also the base of the note file name built by GetMyNoteFileName.
    ''' </summary>
    Public Sub SetListTxnID(ByVal strListTxnID As String)
        Me.cstrListTxnID = strListTxnID
    End Sub
    Public Sub SetMisFieldOne(ByVal strMisFieldOne As String)
        Me.cstrMisFieldOne = strMisFieldOne
    End Sub
    Public Sub SetMisFieldTwo(ByVal strMisFieldTwo As String)
        Me.cstrMisFieldTwo = strMisFieldTwo
    End Sub
    Public Sub SetMisFieldThree(ByVal strMisFieldThree As String)
        Me.cstrMisFieldThree = strMisFieldThree
    End Sub
    Public Sub SetIsThereDataExt(ByVal bolIsThereDataExt As Boolean)
        Me.cbolIsThereDataExt = bolIsThereDataExt
    End Sub
    Public Sub SetQBRecordMode(ByVal enmRecordMode As QBWorkHelper.QBRecordType)
        Me.cenmQBRecordMode = enmRecordMode
    End Sub
    Public Sub SetWaitingStatus(ByVal bolWaiting As Boolean)
        Me.cbolWaitingStatus = bolWaiting
    End Sub
    Public Sub SetBolMyNote(ByVal bolMyNote As Boolean)
        Me.cbolMyNote = bolMyNote
    End Sub
    Public Sub SetEntityListID(ByVal strEntityListID As String)
        Me.cstrEntityListID = strEntityListID
    End Sub
    Public Sub SetRootEntityName(ByVal strRootEntityName As String)
        Me.cstrRootEntityName = strRootEntityName
    End Sub
    Public Sub SetRootEntityListID(ByVal strRootEntityListID As String)
        Me.cstrRootEntityListID = strRootEntityListID
    End Sub
    Public Sub SetBankAccountName(ByVal strBankAccountName As String)
        Me.cstrBankAccountName = strBankAccountName
    End Sub
    Public Sub SetBankAccountListID(ByVal strBankAccountListID As String)
        Me.cstrBankAccountListID = strBankAccountListID
    End Sub
    ''' <summary>
    ''' The reference number is stored raw. Only the getter replaces characters.
    ''' </summary>
    Public Sub SetRefNumber(ByVal strRefNumber As String)
        Me.cstrRefNum = strRefNumber
    End Sub
    Public Sub SetTxnDate(ByVal dteTxnDate As DateTime)
        Me.cobjTxnDate = dteTxnDate
    End Sub
    Public Sub SetAmount(ByVal intAmountInCent As Integer)
        Me.cintAmountInCent = intAmountInCent
    End Sub


    Public Function GetEntityName() As String
        Return Me.cstrEntityName
    End Function
    Public Function GetListTxnID() As String
        Return Me.cstrListTxnID
    End Function
    Public Function GetMisFieldOne() As String
        Return Me.cstrMisFieldOne
    End Function
    Public Function GetMisFieldTwo() As String
        Return Me.cstrMisFieldTwo
    End Function
    Public Function GetMisFieldThree() As String
        Return Me.cstrMisFieldThree
    End Function
    Public Function GetIsThereDataExt() As Boolean
        Return Me.cbolIsThereDataExt
    End Function
    Public Function GetQBRecordMode() As QBWorkHelper.QBRecordType
        Return Me.cenmQBRecordMode
    End Function
    Public Function GetWaitingStatus() As Boolean
        Return Me.cbolWaitingStatus
    End Function
    Public Function GetBolMyNote() As Boolean
        Return Me.cbolMyNote
    End Function
    ''' <summary>
    ''' Appends ".SL" to the transaction ID, so ID "80-123" gives "80-123.SL". If no ID was set,
    ''' concatenating Nothing yields just ".SL".
    ''' </summary>
    Public Function GetMyNoteFileName() As String
        Return Me.GetListTxnID + ".SL"
    End Function
    Public Function GetEntityListID() As String
        Return Me.cstrEntityListID
    End Function
    Public Function GetRootEntityName() As String
        Return Me.cstrRootEntityName
    End Function
    Public Function GetRootEntityListID() As String
        Return Me.cstrRootEntityListID
    End Function
    Public Function GetBankAccountName() As String
        Return Me.cstrBankAccountName
    End Function
    Public Function GetBankAccountListID() As String
        Return Me.cstrBankAccountListID
    End Function
    ''' <summary>
    ''' Returns the stored reference number with file-name-invalid characters turned into dots, so
    ''' the value can be used as part of a file name.
    ''' </summary>
    Public Function GetRefNumber() As String
        Return ReplaceInvalidChar(Me.cstrRefNum)
    End Function
    Public Function GetTxnDate() As DateTime
        Return Me.cobjTxnDate
    End Function
    Public Function GetAmountInCent() As Integer
        Return Me.cintAmountInCent
    End Function


    ''' <summary>
    ''' Replaces each of the nine characters that Windows forbids in file names (\ / : * ? " &lt;
    ''' &gt; |) with ".". For example, "PO/12:3" becomes "PO.12.3". Every other character, including
    ''' dots already present, passes through unchanged.
    ''' </summary>
    Private Function ReplaceInvalidChar(ByVal refNum As String) As String
        Dim strResult As String
        strResult = refNum.Replace("\", ".")
        strResult = strResult.Replace("/", ".")
        strResult = strResult.Replace(":", ".")
        strResult = strResult.Replace("*", ".")
        strResult = strResult.Replace("?", ".")
        strResult = strResult.Replace(Chr(34), ".")
        strResult = strResult.Replace("<", ".")
        strResult = strResult.Replace(">", ".")
        strResult = strResult.Replace("|", ".")
        Return strResult
    End Function

    ''' <summary>
    ''' Joins the entity name with each non-empty ID and miscellaneous field, separated by a comma
    ''' and a tab. Mode, dates, amounts and the other IDs are left out.
    ''' </summary>
    ReadOnly Property DisplayEverything() As String
        Get
            Dim strTemp As String
            strTemp = ""

            strTemp = strTemp + Me.cstrEntityName
            ' VB string comparison treats Nothing as equal to "", so an unset transaction ID is
            ' skipped here instead of failing.
            If Me.cstrListTxnID <> "" Then
                strTemp = strTemp + "," + vbTab + Me.cstrListTxnID
            End If
            If Me.cstrMisFieldOne <> "" Then
                strTemp = strTemp + "," + vbTab + Me.cstrMisFieldOne
            End If
            If Me.cstrMisFieldTwo <> "" Then
                strTemp = strTemp + "," + vbTab + Me.cstrMisFieldTwo
            End If
            If Me.cstrMisFieldThree <> "" Then
                strTemp = strTemp + "," + vbTab + Me.cstrMisFieldThree
            End If

            Return strTemp
        End Get
    End Property

    ''' <summary>
    ''' Builds a multi-line description. The first line is the mode name in brackets, followed by
    ''' one labelled line per field, with the labels chosen to match what each mode stores in the
    ''' miscellaneous fields.
    ''' </summary>
    Public Function GetDetailInfo() As String
        Dim strResult As String
        ' The enum's ToString gives the member name, so an invoice starts with "[ Invoice ]" and a
        ' line break.
        strResult = "[ " + Me.GetQBRecordMode.ToString + " ]" + vbNewLine

        If Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Customer Then
            strResult = (strResult + "Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Company: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Created Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Balance: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Vendor Then
            strResult = (strResult + "Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Created Date: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Balance: $" + GetMisFieldTwo()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Item Then
            strResult = (strResult + "Item Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Item Type: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Account: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Description: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Account Then
            strResult = (strResult + "Account Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Account Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Created Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Description: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Employee Then
            strResult = (strResult + "Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Company: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Created Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Date of Birth: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.OtherName Then
            strResult = (strResult + "Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Company: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Created Date: " + GetMisFieldTwo()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Invoice Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Invoice Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Invoice Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Sales Order Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Sales Order Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Check Then
            ' Check, BillPaymentCheck and SalesTaxPaymentCheck share one layout: payee, amount,
            ' date and bank account. That matches the "$" amount used for Check in ToString.
            strResult = (strResult + "Payee Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Amount: $" + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Check Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Bank Account: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Then
            strResult = (strResult + "Vendor Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "P.O. Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "P.O. Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Bill Then
            strResult = (strResult + "Vendor Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Bill Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Bill Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck Then
            strResult = (strResult + "Payee Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Check Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Bank Account: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard Then
            strResult = (strResult + "Payee Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldOne() + vbNewLine
            ' The credit-card bill payment has no third field line, so MisFieldThree is never
            ' shown for this mode.
            strResult = strResult + "Check Date: " + GetMisFieldTwo()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge Then
            strResult = (strResult + "Account Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Charge Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Charge Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit Then
            strResult = (strResult + "Account Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Credit Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Credit Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Credit Memo Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Credit Memo Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Deposit Then
            strResult = (strResult + "Deposit to: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Amount: $" + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Deposit Date: " + GetMisFieldTwo()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Estimate Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Estimate Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Estimate Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.InventoryAdjustment Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Adjustment Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Adjustment Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Account: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt Then
            strResult = (strResult + "Vendor Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Receipt Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Receipt Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry Then
            ' Journal entries keep their number in the entity name, and the amount here has no "$"
            ' prefix, unlike the other modes.
            strResult = (strResult + "Journal Entry Number: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Journal Entry Date: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Total Amount: " + GetMisFieldTwo()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Payment Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Payment Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Then
            strResult = (strResult + "Customer Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Receipt Number: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Receipt Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Then
            strResult = (strResult + "Payee Name: " + GetEntityName()) + vbNewLine
            strResult = strResult + "Amount: $" + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Check Date: " + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Bank Account: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Then
            strResult = (strResult + "Vendor Name: " + GetEntityName()) + vbNewLine
            ' The field order differs from the other transactions here: MisFieldOne is the date
            ' and MisFieldTwo is the amount.
            strResult = strResult + "Credit Date: " + GetMisFieldOne() + vbNewLine
            strResult = strResult + "Total Amount: $" + GetMisFieldTwo() + vbNewLine
            strResult = strResult + "Credit Number: " + GetMisFieldThree()
        ElseIf Me.cenmQBRecordMode = QBWorkHelper.QBRecordType.Company Then
            ' A Company shows only its name under the header.
            strResult = (strResult + GetEntityName())
        End If

        ' Modes with no branch above, including _Empty_ and _NotFound_, return only the bracketed
        ' header line and its line break.
        Return strResult
    End Function
End Class

''' <summary>
''' Couples one record item with the list of items linked to it. Its display text comes from the
''' record, and its detail text is the record's plus the list's count.
''' </summary>
Friend Class QBRecordAndItsList
    Dim objQBRecordItem As QBRecordItem
    Dim lstListOfLinkedFiles As ListOfLinkedItems
    Public Sub New(ByVal objQBRecord As QBRecordItem, ByVal listList As ListOfLinkedItems)
        Me.objQBRecordItem = objQBRecord
        Me.lstListOfLinkedFiles = listList
    End Sub
    ''' <summary>
    ''' Lets the linked list be replaced after construction while the record item stays the same.
    ''' </summary>
    Friend Sub SetListOfLinkedFiles(ByVal lstOfLinked As ListOfLinkedItems)
        Me.lstListOfLinkedFiles = lstOfLinked
    End Sub
    Friend Function GetQBRecordItem() As QBRecordItem
        Return Me.objQBRecordItem
    End Function
    Friend Function GetListOfLinkedFiles() As ListOfLinkedItems
        Return Me.lstListOfLinkedFiles
    End Function
    ''' <summary>
    ''' Delegates to the record item, so both types display the same label.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetQBRecordItem.ToString
    End Function

    Public Function GetDetailInfo() As String
        Dim strResult As String
        strResult = Me.GetQBRecordItem.GetDetailInfo + vbNewLine
        ' Adds a final line with the count from the linked list's GetNumberofFiles, for example
        ' "Total number of linked item(s): 3".
        strResult = strResult + "Total number of linked item(s): " + Me.GetListOfLinkedFiles.GetNumberofFiles.ToString

        Return strResult
    End Function
End Class

''' <summary>
''' Holds the enumeration of node kinds. The class itself declares no other members.
''' </summary>
Friend Class NodeTag
    ''' <summary>
    ''' Member values follow declaration order starting at 0. If these numbers are stored or
    ''' compared anywhere, inserting a member in the middle shifts every later value.
    ''' </summary>
    Friend Enum RecordNodeType
        ''' <summary>
        ''' As the first member, _Unknown_ has value 0 and is the default of an uninitialized
        ''' RecordNodeType variable.
        ''' </summary>
        _Unknown_
        CompanyRootFolder
        VendorsFolder
        Vendor
        ''' <summary>
        ''' Kinds ending in "Folder" group the records of the kind named next to them, such as
        ''' Vendor_PurchaseOrdersFolder for Vendor_PurchaseOrder.
        ''' </summary>
        Vendor_PurchaseOrdersFolder
        Vendor_PurchaseOrder
        Vendor_VendorBillsFolder
        Vendor_VendorBill
        Vendor_VendorPaymentsByCheckFolder
        Vendor_VendorPaymentByCheck
        Vendor_VendorPaymentsByCreditCardFolder
        Vendor_VendorPaymentByCreditCard
        Vendor_VendorCreditsFolder
        Vendor_VendorCredit
        Vendor_InventoryItemReceiptsFolder
        Vendor_InventoryItemReceipt
        CustomersFolder
        Customer
        ''' <summary>
        ''' Customer-job kinds list each record before its folder, while the vendor kinds above list
        ''' the folder first, so member order does not reliably pair a folder with its record kind.
        ''' </summary>
        Customer_Job
        CustomerJob_Estimate
        CustomerJob_EstimatesFolder
        CustomerJob_SalesOrder
        CustomerJob_SalesOrdersFolder
        CustomerJob_Invoice
        CustomerJob_InvoicesFolder
        CustomerJob_SalesReceipt
        CustomerJob_SalesReceiptsFolder
        CustomerJob_ReceivePayment
        CustomerJob_ReceivePaymentsFolder
        CustomerJob_CreditMemo
        CustomerJob_CreditMemosFolder
        EmployeesFolder
        Employee
        CompanyFolder
        Company_Chart_of_Account
        Company_Chart_of_AccountsFolder
        Company_JournalEntry
        Company_JournalEntriesFolder
        Company_List_of_Item
        Company_List_of_ItemsFolder
        Company_OtherName
        Company_OtherNamesFolder
        Company_InventoryAdjustment
        Company_InventoryAdjustmentsFolder
        BankingFolder
        Banking_BankAccount
        Banking_Check
        Banking_ChecksFolder
        Banking_SalesTaxPaymentCheck
        Banking_SalesTaxPaymentChecksFolder
        Banking_Deposit
        Banking_DepositsFolder
        Banking_CreditCardAccount
        Banking_CreditCardCharge
        Banking_CreditCardChargesFolder
        Banking_CreditCardCredit
        Banking_CreditCardCreditsFolder
        ''' <summary>
        ''' The last four kinds are not tied to a record type. They cover items still to be
        ''' processed and the recycle bin, its subfolders and deleted records.
        ''' </summary>
        ToBeProcessedFolder
        RecycleBinFolder
        RecycleBinSubFolder
        DeletedRecord
        ''' <summary>
        ''' _None_ is the last member and has the highest value.
        ''' </summary>
        _None_
    End Enum
End Class
