''' <summary>
''' Maps accounting records to a folder tree on disk, made of a root folder, then a folder per
''' company file, then seven top-level folders. Root and company file name must both be set first,
''' and SetupTurboFolder must create the top-level folders before any path method works, because
''' each public path method first checks readiness and then CheckTurboFolderStr, returning an empty
''' string or False otherwise. GetQBRecordLocation builds a record's folder from its type. List
''' records go under their category folder. Transactions are grouped by vendor, by customer
''' (optionally nested under a root entity), or by bank account, then by a type subfolder, then by
''' the record's own ID. GetParentLocationForTxn returns the same path without the ID level.
''' DoesNewLocationHasFilesAlreadyForTXN and RemoveTheFolderWhenItsEmpty tidy record folders, and
''' subfolders that would otherwise be deleted are moved into the Recycle Bin folder.
''' </summary>
Friend Class TurboFolderHelper

    ''' <summary>
    ''' Result of CheckTurboFolderStr. Normal means the company folder and all seven top-level
    ''' folders exist. NoTFStructure means the helper is not ready or the company folder is missing.
    ''' DamagedTFStructure means the company folder exists but at least one top-level folder is
    ''' missing. No code in this class returns _Unknown_.
    ''' </summary>
    Friend Enum enmTFStructureResult
        Normal
        NoTFStructure
        DamagedTFStructure
        _Unknown_
    End Enum

    ''' <summary>
    ''' Folder names used in the tree. GetFolderName repeats most of them as string literals, and
    ''' CheckRootOfTurboFolder uses the constants for the top-level checks. Changing a name here
    ''' therefore needs the matching literal in GetFolderName changed too, or the two checks will
    ''' look for different folders.
    ''' </summary>
    Friend Shared ReadOnly STR_VENDORS As String = "Vendors"
    Friend Shared ReadOnly STR_VENDOR_BILLS As String = "Vendor Bills"
    Friend Shared ReadOnly STR_VENDOR_PAYMENTS_BY_CHECK As String = "Vendor Payments by Check"
    Friend Shared ReadOnly STR_VENDOR_PAYMENTS_BY_CREDIT_CARD As String = "Vendor Payments by Credit Card"
    Friend Shared ReadOnly STR_VENDOR_CREDITS As String = "Vendor Credits"
    Friend Shared ReadOnly STR_VENDOR_PURCHASE_ORDERS As String = "Purchase Orders"
    Friend Shared ReadOnly STR_VENDOR_INVENTORY_ITEM_RECEIPTS As String = "Inventory Item Receipts"

    Friend Shared ReadOnly STR_CUSTOMERS As String = "Customers"
    Friend Shared ReadOnly STR_CUSTOMER_ESTIMATES As String = "Estimates"
    Friend Shared ReadOnly STR_CUSTOMER_SALES_ORDERS As String = "Sales Orders"
    Friend Shared ReadOnly STR_CUSTOMER_INVOICES As String = "Invoices"
    Friend Shared ReadOnly STR_CUSTOMER_SALES_RECEIPTS As String = "Sales Receipts"
    Friend Shared ReadOnly STR_CUSTOMER_RECEIVE_PAYMENTS As String = "Receive Payments"
    Friend Shared ReadOnly STR_CUSTOMER_CREDIT_MEMOS As String = "Credit Memos"

    Friend Shared ReadOnly STR_EMPLOYEES As String = "Employees"

    Friend Shared ReadOnly STR_COMPANY As String = "Company"
    Friend Shared ReadOnly STR_COMPANY_CHART_OF_ACCOUNTS As String = "Chart of Accounts"
    Friend Shared ReadOnly STR_COMAPNY_JOURNAL_ENTRIES As String = "Journal Entries"
    Friend Shared ReadOnly STR_COMAPNY_LIST_OF_ITEMS As String = "List of Items"
    Friend Shared ReadOnly STR_COMAPNY_OTHER_NAMES As String = "Other Names"
    Friend Shared ReadOnly STR_INVENTORY_ADJUSTMENTS As String = "Inventory Adjustments"

    Friend Shared ReadOnly STR_BANKING As String = "Banking"
    Friend Shared ReadOnly STR_BANKING_CHECKS As String = "Checks"
    Friend Shared ReadOnly STR_BANKING_SALES_TAX_PAYMENT_CHECKS As String = "Sales Tax Payment Checks"
    Friend Shared ReadOnly STR_BANKING_DEPOSITS As String = "Deposits"
    Friend Shared ReadOnly STR_BANKING_CREDIT_CARD_CHARGES As String = "Credit Card Charges"
    Friend Shared ReadOnly STR_BANKING_CREDIT_CARD_CREDITS As String = "Credit Card Credits"

    ''' <summary>
    ''' Both sit directly under the company folder. Recycle Bin receives subfolders moved out of a
    ''' transaction folder by DoesNewLocationHasFilesAlreadyForTXN.
    ''' </summary>
    Friend Shared ReadOnly STR_TO_BE_PROCESSED As String = "To Be Processed"
    Friend Shared ReadOnly STR_RECYCLE_BIN As String = "Recycle Bin"

    ''' <summary>
    ''' Used as the folder name in place of an entity or bank account ID when a record has no entity
    ''' name or no bank account list ID. Records like that therefore share one folder per category.
    ''' </summary>
    Friend Shared ReadOnly STR_UNSPECIFIED_FOLDER As String = "Unspecified"

    ''' <summary>
    ''' File names compared without regard to case in CheckDoNotShowList.
    ''' RemoveTheFolderWhenItsEmpty deletes a folder that holds only files named here, e.g. one
    ''' holding just Thumbs.db.
    ''' </summary>
    Friend Shared ReadOnly ARRAY_NO_SHOW_LIST() As String = {"Thumbs.db"}


    ''' <summary>
    ''' Stays empty until set. Once set through RootOfTurboFolder it always ends in a backslash,
    ''' which the path helpers depend on when they concatenate.
    ''' </summary>
    Private strRootOfTurboFolder As String = ""
    Private strCompanyFileName As String = ""

    Public Property RootOfTurboFolder() As String
        Get
            Return strRootOfTurboFolder
        End Get
        Set(ByVal value As String)
            ' Normalises the root so later concatenation needs no separator check, e.g. "D:\TF" is
            ' stored as "D:\TF\". A Nothing value would throw on EndsWith.
            If value.EndsWith("\") = False Then
                value = value & "\"
            End If
            strRootOfTurboFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given and used directly as the folder name under the root, so it must be a valid
    ''' single folder name.
    ''' </summary>
    Public Property CompanyFileName() As String
        Get
            Return strCompanyFileName
        End Get
        Set(ByVal value As String)
            strCompanyFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Only tests that both strings are non-empty. It does not touch the disk, so a ready helper
    ''' can still report NoTFStructure.
    ''' </summary>
    Public Function IsTurboFolderReady() As Boolean
        If strCompanyFileName.Length > 0 And strRootOfTurboFolder.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the record's folder path, ending in a backslash. It returns an empty string when the
    ''' helper is not ready, when the structure is not Normal, or when the type is not handled. With
    ''' bolCreateFolder True each level is created top-down; with False the path is only computed.
    ''' Example: root "D:\TF\", company "Co1", a Bill with entity list ID "E1" and ID "T9" gives
    ''' "D:\TF\Co1\Vendors\E1\Vendor Bills\T9\".
    ''' </summary>
    Public Function GetQBRecordLocation(ByVal objQBRecordItem As QBRecordItem, ByVal bolCreateFolder As Boolean) As String
        If Not Me.IsTurboFolderReady() Then
            Return ""
        Else
            ' This runs up to eight Directory.Exists calls on every lookup. A tree missing any
            ' top-level folder makes every lookup return an empty string until SetupTurboFolder is
            ' called.
            If Me.CheckTurboFolderStr() <> enmTFStructureResult.Normal Then
                Return ""
            End If
        End If

        ' Vendor list records get one folder per vendor, named by the record's own ID:
        ' Vendors\<ListTxnID>\.
        If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Vendor Then
            Dim strLocation As String = Me.GetVendorFolderPath() + objQBRecordItem.GetListTxnID() + "\"
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If
            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Bill Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt Then

            Dim strFolder As String = ""
            ' The choice depends on the entity name, but the folder is named by the entity list
            ' ID, so both values come from the record and are used for different purposes.
            If objQBRecordItem.GetEntityName.Length = 0 Then
                strFolder = Me.GetVendorFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
            Else
                strFolder = Me.GetVendorFolderPath() + objQBRecordItem.GetEntityListID() + "\"
            End If

            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strFolder)
            End If

            ' GetFolderName supplies the type subfolder with its trailing backslash, e.g. "Vendor
            ' Payments by Check\".
            Dim strLocation As String = strFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If

            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If

            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Customer Then
            Dim strFolder As String = ""
            If objQBRecordItem.GetRootEntityListID().Length > 0 Then
                strFolder = Me.GetCustomerFolderPath() + objQBRecordItem.GetRootEntityListID() + "\"
                If bolCreateFolder Then
                    Me.CheckExistanceAndCreate(strFolder)
                End If
                ' This inner level is created by the shared create step after the If block, not
                ' here.
                strFolder = strFolder + objQBRecordItem.GetListTxnID() + "\"
            Else
                If objQBRecordItem.GetEntityName.Length = 0 Then
                    strFolder = Me.GetCustomerFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
                Else
                    strFolder = Me.GetCustomerFolderPath() + objQBRecordItem.GetListTxnID() + "\"
                End If
            End If

            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strFolder)
            End If
            Return strFolder
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Then

            ' Customer transactions take one of three shapes:
            ' Customers\<Root>\<Entity>\<Type>\<Txn>\, Customers\<Entity>\<Type>\<Txn>\, or
            ' Customers\Unspecified\<Type>\<Txn>\. Example: an invoice with root "R5", entity "C2"
            ' and ID "T4" gives ...\Customers\R5\C2\Invoices\T4\.
            Dim strFolder As String = ""
            If objQBRecordItem.GetRootEntityListID.Length > 0 Then
                strFolder = Me.GetCustomerFolderPath + objQBRecordItem.GetRootEntityListID() + "\"
                If bolCreateFolder Then
                    Me.CheckExistanceAndCreate(strFolder)
                End If
                strFolder = strFolder + objQBRecordItem.GetEntityListID() + "\"
            Else
                If objQBRecordItem.GetEntityName.Length = 0 Then
                    strFolder = Me.GetCustomerFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
                Else
                    strFolder = Me.GetCustomerFolderPath() + objQBRecordItem.GetEntityListID() + "\"
                End If

            End If
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strFolder)
            End If

            Dim strLocation As String = strFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If

            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If

            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Employee Then
            ' Employees are one level deep: Employees\<ListTxnID>\, with no type subfolder.
            Dim strLocation As String = Me.GetEmployeeFolderPath() + objQBRecordItem.GetListTxnID() + "\"
            If bolCreateFolder Then
                CheckExistanceAndCreate(strLocation)
            End If
            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Company Then
            ' Company records have no ID level, so every Company record resolves to the same
            ' Company folder.
            Dim strLocation As String = Me.GetCompanyFolderPath()
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If
            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Account Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Item Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.OtherName Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.InventoryAdjustment Then
            ' Company-wide lists and transactions go under Company\<Type>\<ID>\, e.g. a journal
            ' entry "J7" gives ...\Company\Journal Entries\J7\.
            Dim strLocation As String = Me.GetCompanyFolderPath() + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If
            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If
            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Check Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit Then

            ' Banking records are grouped by bank account list ID, not by entity name, falling
            ' back to Unspecified when that ID is empty.
            Dim strFolder As String = ""
            If objQBRecordItem.GetBankAccountListID.Length = 0 Then
                strFolder = Me.GetBankingFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
            Else
                strFolder = Me.GetBankingFolderPath() + objQBRecordItem.GetBankAccountListID() + "\"
            End If

            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strFolder)
            End If
            Dim strLocation As String = strFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If
            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If bolCreateFolder Then
                Me.CheckExistanceAndCreate(strLocation)
            End If
            Return strLocation
        Else
            ' Callers treat the empty string as "no location". RemoveTheFolderWhenItsEmpty, for
            ' example, returns False on it.
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the type folder that will hold a transaction's ID folder, i.e. GetQBRecordLocation's
    ''' path without the last ID level. It always creates the folders it returns; there is no flag.
    ''' Only vendor, customer and banking transactions are handled, so any other type returns an
    ''' empty string. Example: an invoice with root "R5" and entity "C2" gives
    ''' ...\Customers\R5\C2\Invoices\.
    ''' </summary>
    Public Function GetParentLocationForTxn(ByVal objQBRecordItem As QBRecordItem) As String
        If Not Me.IsTurboFolderReady() Then
            Return ""
        Else
            If Me.CheckTurboFolderStr() <> enmTFStructureResult.Normal Then
                Return ""
            End If
        End If

        If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Bill Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt Then

            Dim strParentFolder As String = ""
            If objQBRecordItem.GetEntityName.Length = 0 Then
                strParentFolder = Me.GetVendorFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
            Else
                strParentFolder = Me.GetVendorFolderPath() + objQBRecordItem.GetEntityListID() + "\"
            End If
            ' The parent is created before the type folder so both levels exist when the path is
            ' returned to the caller.
            Me.CheckExistanceAndCreate(strParentFolder)
            Dim strLocation As String = strParentFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            Me.CheckExistanceAndCreate(strLocation)
            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Then

            Dim strParentFolder As String = ""
            If objQBRecordItem.GetRootEntityListID.Length > 0 Then
                strParentFolder = Me.GetCustomerFolderPath + objQBRecordItem.GetRootEntityListID() + "\"
                ' The root entity folder is created before the entity folder is appended, matching
                ' the order used in GetQBRecordLocation.
                Me.CheckExistanceAndCreate(strParentFolder)
                strParentFolder = strParentFolder + objQBRecordItem.GetEntityListID() + "\"
            Else
                If objQBRecordItem.GetEntityName.Length = 0 Then
                    strParentFolder = Me.GetCustomerFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
                Else
                    strParentFolder = Me.GetCustomerFolderPath() + objQBRecordItem.GetEntityListID() + "\"
                End If
            End If
            Me.CheckExistanceAndCreate(strParentFolder)
            Dim strLocation As String = strParentFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            Me.CheckExistanceAndCreate(strLocation)
            Return strLocation
        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Check Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit Then

            Dim strParentFolder As String = ""
            If objQBRecordItem.GetBankAccountListID.Length = 0 Then
                strParentFolder = Me.GetBankingFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
            Else
                strParentFolder = Me.GetBankingFolderPath() + objQBRecordItem.GetBankAccountListID() + "\"
            End If
            Me.CheckExistanceAndCreate(strParentFolder)
            Dim strLocation As String = strParentFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            Me.CheckExistanceAndCreate(strLocation)
            Return strLocation
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the transaction's ID folder exists and directly contains at least one
    ''' file. It also changes the disk. An empty ID folder is deleted. An ID folder holding only
    ''' subfolders has each subfolder moved into the Recycle Bin and is then deleted. So whenever a
    ''' False comes from the disk checks, the ID folder no longer exists and the caller can create
    ''' it fresh. No Try block is used, so IO exceptions reach the caller.
    ''' </summary>
    Public Function DoesNewLocationHasFilesAlreadyForTXN(ByVal objQBRecordItem As QBRecordItem) As Boolean
        If Not Me.IsTurboFolderReady() Then
            Return False
        Else
            If Me.CheckTurboFolderStr() <> enmTFStructureResult.Normal Then
                Return False
            End If
        End If

        If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Bill Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Or _
            objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt Then
            Dim strParentFolder As String = ""
            If objQBRecordItem.GetEntityName.Length = 0 Then
                strParentFolder = Me.GetVendorFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
            Else
                strParentFolder = Me.GetVendorFolderPath() + objQBRecordItem.GetEntityListID() + "\"
            End If

            ' Each level is checked in turn and the method stops at the first missing one. Unlike
            ' GetQBRecordLocation, nothing is created here.
            If System.IO.Directory.Exists(strParentFolder) = False Then
                Return False
            End If

            Dim strLocation As String = strParentFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If System.IO.Directory.Exists(strLocation) = False Then
                Return False
            End If

            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If System.IO.Directory.Exists(strLocation) = False Then
                Return False
            End If

            Dim arrayFiles() As String = System.IO.Directory.GetFiles(strLocation)
            Dim arrayFolders() As String = System.IO.Directory.GetDirectories(strLocation)
            ' Both counts are taken before anything changes. Example: an ID folder with 0 files
            ' and subfolders "A" and "B" ends with Recycle Bin\A and Recycle Bin\B, and the ID
            ' folder is gone.
            If arrayFiles.Length = 0 And arrayFolders.Length = 0 Then
                System.IO.Directory.Delete(strLocation, True)
                Return False
            ElseIf arrayFiles.Length = 0 Then
                For i As Integer = 0 To arrayFolders.Length - 1
                    ' Each subfolder keeps its own name in the Recycle Bin. Directory.Move throws
                    ' if the bin already holds a folder of that name, and that exception is not
                    ' caught here.
                    System.IO.Directory.Move(arrayFolders(i), Me.GetRecycleBinPath() + System.IO.Path.GetFileName(arrayFolders(i)))
                Next
                System.IO.Directory.Delete(strLocation, True)
                Return False
            End If

            Return True

        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Then

            ' The same three customer shapes as GetQBRecordLocation, but here the path is only
            ' composed, not created.
            Dim strParentFolder As String = ""
            If objQBRecordItem.GetRootEntityListID.Length > 0 Then
                strParentFolder = Me.GetCustomerFolderPath + objQBRecordItem.GetRootEntityListID() + "\"
                strParentFolder = strParentFolder + objQBRecordItem.GetEntityListID() + "\"
            Else
                If objQBRecordItem.GetEntityName.Length = 0 Then
                    strParentFolder = Me.GetCustomerFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
                Else
                    strParentFolder = Me.GetCustomerFolderPath() + objQBRecordItem.GetEntityListID() + "\"
                End If
            End If

            If System.IO.Directory.Exists(strParentFolder) = False Then
                Return False
            End If

            Dim strLocation As String = strParentFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If System.IO.Directory.Exists(strLocation) = False Then
                Return False
            End If

            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If System.IO.Directory.Exists(strLocation) = False Then
                Return False
            End If

            ' Same clean-up rule as the vendor branch: an empty folder is deleted, a folder with
            ' only subfolders has them moved to the Recycle Bin and is then deleted, and a folder
            ' with any file returns True.
            Dim arrayFiles() As String = System.IO.Directory.GetFiles(strLocation)
            Dim arrayFolders() As String = System.IO.Directory.GetDirectories(strLocation)
            If arrayFiles.Length = 0 And arrayFolders.Length = 0 Then
                System.IO.Directory.Delete(strLocation, True)
                Return False
            ElseIf arrayFiles.Length = 0 Then
                For i As Integer = 0 To arrayFolders.Length - 1
                    System.IO.Directory.Move(arrayFolders(i), Me.GetRecycleBinPath() + System.IO.Path.GetFileName(arrayFolders(i)))
                Next
                System.IO.Directory.Delete(strLocation, True)
                Return False
            End If

            Return True

        ElseIf objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Check Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit Then

            ' Banking branch: the parent folder is keyed by bank account list ID, or Unspecified
            ' when that ID is empty, as in GetQBRecordLocation.
            Dim strParentFolder As String = ""
            If objQBRecordItem.GetBankAccountListID.Length = 0 Then
                strParentFolder = Me.GetBankingFolderPath() + STR_UNSPECIFIED_FOLDER + "\"
            Else
                strParentFolder = Me.GetBankingFolderPath() + objQBRecordItem.GetBankAccountListID() + "\"
            End If
            If System.IO.Directory.Exists(strParentFolder) = False Then
                Return False
            End If

            Dim strLocation As String = strParentFolder + Me.GetFolderName(objQBRecordItem.GetQBRecordMode)
            If System.IO.Directory.Exists(strLocation) = False Then
                Return False
            End If

            strLocation = strLocation + objQBRecordItem.GetListTxnID() + "\"
            If System.IO.Directory.Exists(strLocation) = False Then
                Return False
            End If

            ' Only files directly in the ID folder count. Files that sit inside subfolders do not
            ' make this return True; those subfolders are moved to the bin instead.
            Dim arrayFiles() As String = System.IO.Directory.GetFiles(strLocation)
            Dim arrayFolders() As String = System.IO.Directory.GetDirectories(strLocation)
            If arrayFiles.Length = 0 And arrayFolders.Length = 0 Then
                System.IO.Directory.Delete(strLocation, True)
                Return False
            ElseIf arrayFiles.Length = 0 Then
                For i As Integer = 0 To arrayFolders.Length - 1
                    System.IO.Directory.Move(arrayFolders(i), Me.GetRecycleBinPath() + System.IO.Path.GetFileName(arrayFolders(i)))
                Next
                System.IO.Directory.Delete(strLocation, True)
                Return False
            End If

            Return True

        Else
            ' Types outside the three transaction groups always report False, and no folder is
            ' inspected or changed for them.
            Return False
        End If

    End Function

    ''' <summary>
    ''' Root already ends in a backslash through the property setter, so "D:\TF\" plus "Co1" gives
    ''' "D:\TF\Co1\". These private helpers have no As clause and so return Object, which callers
    ''' concatenate as a string.
    ''' </summary>
    Private Function GetCompanyFileFolderPath()
        Return strRootOfTurboFolder + strCompanyFileName + "\"
    End Function

    ''' <summary>
    ''' Reuses GetFolderName so the path ends in "Vendors\". The customer, employee and company
    ''' helpers below work the same way.
    ''' </summary>
    Private Function GetVendorFolderPath()
        Return GetCompanyFileFolderPath() + GetFolderName(QBWorkHelper.QBRecordType.Vendor)
    End Function

    Private Function GetCustomerFolderPath()
        Return GetCompanyFileFolderPath() + GetFolderName(QBWorkHelper.QBRecordType.Customer)
    End Function

    Private Function GetEmployeeFolderPath()
        Return GetCompanyFileFolderPath() + GetFolderName(QBWorkHelper.QBRecordType.Employee)
    End Function

    Private Function GetCompanyFolderPath()
        Return GetCompanyFileFolderPath() + GetFolderName(QBWorkHelper.QBRecordType.Company)
    End Function

    ''' <summary>
    ''' Uses the constant directly because GetFolderName has no entry for the Banking folder.
    ''' </summary>
    Private Function GetBankingFolderPath()
        Return GetCompanyFileFolderPath() + STR_BANKING + "\"
    End Function

    Private Function GetToBeProcessedFolderPath()
        Return GetCompanyFileFolderPath() + STR_TO_BE_PROCESSED + "\"
    End Function

    ''' <summary>
    ''' Shared form that builds the same path without an instance, normalising the root like the
    ''' property setter does. For example ("D:\TF", "Co1") gives "D:\TF\Co1\To Be Processed\".
    ''' </summary>
    Friend Shared Function GetToBeProcessedFolderPath(ByVal strRootOfTurboFolder As String, ByVal strCompanyFileName As String) As String
        If strRootOfTurboFolder.EndsWith("\") = False Then
            strRootOfTurboFolder = strRootOfTurboFolder + "\"
        End If
        Return strRootOfTurboFolder + strCompanyFileName + "\" + STR_TO_BE_PROCESSED + "\"
    End Function

    ''' <summary>
    ''' Destination for subfolders moved out by DoesNewLocationHasFilesAlreadyForTXN. It is one of
    ''' the seven folders CheckTurboFolderStr requires.
    ''' </summary>
    Friend Function GetRecycleBinPath()
        Return GetCompanyFileFolderPath() + STR_RECYCLE_BIN + "\"
    End Function

    ''' <summary>
    ''' Maps a record type to its subfolder name plus a trailing backslash. An unmatched type
    ''' returns an empty string, leaving the caller's path without a type level. The Vendors,
    ''' Customers, Employees and Company names must stay equal to the constants checked by
    ''' CheckRootOfTurboFolder.
    ''' </summary>
    Private Function GetFolderName(ByVal enmRecordType As QBWorkHelper.QBRecordType) As String
        If enmRecordType = QBWorkHelper.QBRecordType.Account Then
            Return "Chart of Accounts" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Bill Then
            Return "Vendor Bills" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.BillPaymentCheck Then
            Return STR_VENDOR_PAYMENTS_BY_CHECK + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.BillPaymentCreditCard Then
            Return STR_VENDOR_PAYMENTS_BY_CREDIT_CARD + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Check Then
            Return "Checks" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Company Then
            Return "Company" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.CreditCardCharge Then
            Return "Credit Card Charges" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.CreditCardCredit Then
            Return "Credit Card Credits" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.CreditMemo Then
            Return "Credit Memos" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Customer Then
            Return "Customers" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Deposit Then
            Return "Deposits" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Employee Then
            Return "Employees" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Estimate Then
            Return "Estimates" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.InventoryAdjustment Then
            Return "Inventory Adjustments" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Invoice Then
            Return "Invoices" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Item Then
            Return "List of Items" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.ItemReceipt Then
            Return "Inventory Item Receipts" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.JournalEntry Then
            Return "Journal Entries" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.OtherName Then
            Return "Other Names" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.PurchaseOrder Then
            Return "Purchase Orders" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.ReceivePayment Then
            Return "Receive Payments" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.SalesOrder Then
            Return "Sales Orders" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.SalesReceipt Then
            Return "Sales Receipts" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Then
            Return "Sales Tax Payment Checks" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.Vendor Then
            Return "Vendors" + "\"
        ElseIf enmRecordType = QBWorkHelper.QBRecordType.VendorCredit Then
            Return "Vendor Credits" + "\"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Creates the folder only when it is absent. Directory.CreateDirectory also creates any
    ''' missing parent folders in the path.
    ''' </summary>
    Private Sub CheckExistanceAndCreate(ByVal strPath As String)
        If System.IO.Directory.Exists(strPath) = False Then
            System.IO.Directory.CreateDirectory(strPath)
        End If
    End Sub

    ''' <summary>
    ''' Returns the text before the first colon, e.g. "Parent:Job1" gives "Parent". Text with no
    ''' colon is returned whole, and an empty string gives an empty string.
    ''' </summary>
    Private Function GetCustomerName(ByVal strCustomerJobName As String) As String
        Dim strFullName As String = strCustomerJobName
        Dim strResult As String
        strResult = strFullName.Split(New Char() {":"c})(0)
        Return strResult
    End Function

    ''' <summary>
    ''' Builds the company folder and the seven top-level folders, doing nothing when the helper is
    ''' not ready. If the company folder already exists, only missing folders are created. Otherwise
    ''' everything is created, and the root is created too as a parent. Afterwards
    ''' CheckTurboFolderStr reports Normal, which the public path methods require.
    ''' </summary>
    Friend Sub SetupTurboFolder()
        If Not Me.IsTurboFolderReady() Then
            Return
        End If
        If System.IO.Directory.Exists(Me.GetCompanyFileFolderPath()) = True Then
            If System.IO.Directory.Exists(Me.GetVendorFolderPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetVendorFolderPath())
            End If
            If System.IO.Directory.Exists(Me.GetCustomerFolderPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetCustomerFolderPath())
            End If
            If System.IO.Directory.Exists(Me.GetEmployeeFolderPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetEmployeeFolderPath())
            End If
            If System.IO.Directory.Exists(Me.GetCompanyFolderPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetCompanyFolderPath())
            End If
            If System.IO.Directory.Exists(Me.GetBankingFolderPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetBankingFolderPath())
            End If
            If System.IO.Directory.Exists(Me.GetToBeProcessedFolderPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetToBeProcessedFolderPath())
            End If
            If System.IO.Directory.Exists(Me.GetRecycleBinPath()) = False Then
                System.IO.Directory.CreateDirectory(Me.GetRecycleBinPath())
            End If
        Else
            System.IO.Directory.CreateDirectory(Me.GetCompanyFileFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetVendorFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetCustomerFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetEmployeeFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetCompanyFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetBankingFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetToBeProcessedFolderPath())
            System.IO.Directory.CreateDirectory(Me.GetRecycleBinPath())
        End If
    End Sub

    ''' <summary>
    ''' The checks use And rather than AndAlso, so all seven Exists calls run even after one fails.
    ''' The result is still Normal only when every folder is present.
    ''' </summary>
    Friend Function CheckTurboFolderStr() As enmTFStructureResult
        If Not Me.IsTurboFolderReady() Then
            Return enmTFStructureResult.NoTFStructure
        End If
        If System.IO.Directory.Exists(Me.GetCompanyFileFolderPath()) = True Then
            If System.IO.Directory.Exists(Me.GetVendorFolderPath()) = True And _
                    System.IO.Directory.Exists(Me.GetCustomerFolderPath()) = True And _
                    System.IO.Directory.Exists(Me.GetEmployeeFolderPath()) = True And _
                    System.IO.Directory.Exists(Me.GetCompanyFolderPath()) = True And _
                    System.IO.Directory.Exists(Me.GetBankingFolderPath()) = True And _
                    System.IO.Directory.Exists(Me.GetToBeProcessedFolderPath()) = True And _
                    System.IO.Directory.Exists(Me.GetRecycleBinPath()) = True Then
                Return enmTFStructureResult.Normal
            Else
                Return enmTFStructureResult.DamagedTFStructure
            End If
        Else
            Return enmTFStructureResult.NoTFStructure
        End If
    End Function

    ''' <summary>
    ''' Validates a candidate root and company pair before either is assigned to an instance. It
    ''' returns True only when the root, the company folder and all seven top-level folders exist.
    ''' Example: root "D:\TF" is normalised to "D:\TF\", then "D:\TF\Co1\Vendors" and the other six
    ''' folders are tested.
    ''' </summary>
    Friend Shared Function CheckRootOfTurboFolder(ByVal strRootPath As String, ByVal strCompanyFileName As String) As Boolean
        If strRootPath.EndsWith("\") = False Then
            strRootPath = strRootPath + "\"
        End If
        If System.IO.Directory.Exists(strRootPath) = False Then
            Return False
        ElseIf System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\") = False Then
            Return False
        End If

        If System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_VENDORS) = True And _
                System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_CUSTOMERS) = True And _
                System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_EMPLOYEES) = True And _
                System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_COMPANY) = True And _
                System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_BANKING) = True And _
                System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_TO_BE_PROCESSED) = True And _
                System.IO.Directory.Exists(strRootPath & strCompanyFileName & "\" & STR_RECYCLE_BIN) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes a record's folder when it has no content worth keeping, returning True only when a
    ''' delete happened. The path is computed with bolCreateFolder False, so nothing is created
    ''' while checking. The listed types are every type GetQBRecordLocation handles except Vendor,
    ''' Customer and Company, so those three folders are never removed here.
    ''' </summary>
    Friend Function RemoveTheFolderWhenItsEmpty(ByVal objQBRecordItem As QBRecordItem) As Boolean
        Try
            Dim strPath As String = Me.GetQBRecordLocation(objQBRecordItem, False)
            If strPath.Length = 0 Then
                Return False
            End If
            If objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.PurchaseOrder Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Bill Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCheck Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.VendorCredit Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ItemReceipt Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Estimate Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesOrder Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Invoice Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesReceipt Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.ReceivePayment Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditMemo Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Employee Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Account Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.JournalEntry Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Item Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.OtherName Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.InventoryAdjustment Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Check Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.Deposit Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCharge Or _
               objQBRecordItem.GetQBRecordMode = QBWorkHelper.QBRecordType.CreditCardCredit Then
                ' If the computed folder does not exist, GetFiles throws. The Catch below then
                ' shows the message and returns False.
                Dim arrayFiles() As String = System.IO.Directory.GetFiles(strPath)
                Dim arrayFolders() As String = System.IO.Directory.GetDirectories(strPath)
                If arrayFiles.Length = 0 And arrayFolders.Length = 0 Then
                    ' A non-recursive delete is enough because both counts were zero.
                    System.IO.Directory.Delete(strPath)
                    Return True
                ElseIf arrayFolders.Length = 0 Then
                    ' bolCanDelete is cleared by the first file for which CheckDoNotShowList
                    ' returns True, which means a name not in ARRAY_NO_SHOW_LIST. So the folder is
                    ' deleted only when every file is a listed name: a folder with only
                    ' "Thumbs.db" is removed, while one with "scan.pdf" is kept. A folder with any
                    ' subfolder is never deleted.
                    Dim bolCanDelete As Boolean = True
                    For i As Integer = 0 To arrayFiles.Length - 1
                        If Me.CheckDoNotShowList(FileManager.GetFileName(arrayFiles(i))) = True Then
                            bolCanDelete = False
                            Exit For
                        End If
                    Next
                    If bolCanDelete = True Then
                        System.IO.Directory.Delete(strPath, True)
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception in the lookup, listing or delete is shown in a message box and
            ' reported as False, so the caller cannot tell it apart from "not empty".
            MsgBox(ex.Message, vbOKOnly, "SourceLink")
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns False when the name matches a list entry ignoring case, and True otherwise. For
    ''' example "THUMBS.DB" gives False and "scan.pdf" gives True. RemoveTheFolderWhenItsEmpty reads
    ''' True as a file that blocks deletion.
    ''' </summary>
    Private Function CheckDoNotShowList(ByVal strFileName As String) As Boolean
        For i As Integer = 0 To ARRAY_NO_SHOW_LIST.Length - 1
            If strFileName.ToLower() = ARRAY_NO_SHOW_LIST(i).ToLower() Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
