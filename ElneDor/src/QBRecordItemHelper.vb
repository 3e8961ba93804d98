' Converts one QBFC query result, passed in as a plain Object, into a QBRecordItem that the rest
' of the program can list and store. MakeQBRecordItem chooses a branch from the requested record
' type and converts the Object to the matching QBFC5Lib Ret interface. Each branch copies the
' name, the list or transaction ID, the reference number, the date, the amount and a
' data-extension flag into the record. The three MisField slots hold display text, and what each
' slot means depends on the record type, so any code that reads them must know the mode.
' Customer-linked names that contain a colon are treated as jobs: IsThisAJob and
' GetRootCustomerName split the name on the colon, and the top-level name goes to
' QBWorkHelper.SearchRootCustomer. Every record ends with a check for a myNote file built from its
' own data.
Imports QBFC5Lib

Friend Module QBRecordItemHelper

    ''' <summary>
    ''' The caller must pass a qbRetObj whose real type matches enmQBMode, because each branch
    ''' assigns the Object to one specific Ret interface and the conversion fails for any other
    ''' type. If the mode matches no branch, the record still comes back, but only its mode and
    ''' myNote flag are set.
    ''' </summary>
    Friend Function MakeQBRecordItem(ByVal enmQBMode As QBWorkHelper.QBRecordType, ByVal qbRetObj As Object) As QBRecordItem

        ' One fresh record is built on every call. Any field a branch does not set keeps whatever
        ' default QBRecordItem gives it, so MisField slots can be empty for some record types.
        Dim QBRObj As New QBRecordItem
        Dim ICustomerRet As QBFC5Lib.ICustomerRet

        ' The mode is set before any branch runs, so the record is tagged even when no branch
        ' below matches.
        QBRObj.SetQBRecordMode(enmQBMode)
        If enmQBMode = QBWorkHelper.QBRecordType.Customer Then
            'Deal with any Customers here
            ICustomerRet = qbRetObj

            ' FullName, not Name, is used here so that a job keeps its whole path, for example
            ' "Smith:Kitchen". FullName and ListID are read without a Nothing check, so the Ret
            ' object must carry both.
            QBRObj.SetEntityName(ICustomerRet.FullName.GetValue)
            QBRObj.SetListTxnID(ICustomerRet.ListID.GetValue)

            ' Optional QBFC fields come back as Nothing when the query did not return them, so
            ' each one is checked before GetValue. When CompanyName is missing, MisFieldOne is
            ' left unset.
            If ICustomerRet.CompanyName IsNot Nothing Then
                QBRObj.SetMisFieldOne(ICustomerRet.CompanyName.GetValue)
            End If

            ' ToShortDateString drops the time of day and formats the date with the current
            ' culture, so the text can differ from one machine to another. This text is for
            ' display only.
            If ICustomerRet.TimeCreated IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ICustomerRet.TimeCreated.GetValue.ToShortDateString)
            End If

            ' The balance is stored twice, as QBFC's own text in MisFieldThree and as a number in
            ' Amount. For example, a balance of 12.34 gives the text "12.34" and an Amount of
            ' 1234.
            If ICustomerRet.Balance IsNot Nothing Then
                QBRObj.SetMisFieldThree(ICustomerRet.Balance.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ICustomerRet.Balance.GetValue * 100))
            End If

            ' This flag only says whether QBFC returned a data-extension list at all, whatever is
            ' inside it. The Company branch below is stricter and looks for one particular
            ' extension name.
            If ICustomerRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If

            ' The job check runs last in this branch, after every customer field has been set. For
            ' a FullName of "Smith:Kitchen" the root name is "Smith", while a top-level customer
            ' such as "Smith" skips the lookup.
            If IsThisAJob(ICustomerRet.FullName.GetValue) Then
                Dim strRoot As String = GetRootCustomerName(ICustomerRet.FullName.GetValue)
                ' The helper receives both the root name and the record being built. Because this
                ' is the last step of the Customer branch, whatever the helper sets on QBRObj is
                ' not overwritten later here.
                Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Vendor Then
            'Deal with any Vendors here

            Dim IVendorRet As QBFC5Lib.IVendorRet
            ' Vendors have no job hierarchy, so the plain Name is used and no root-customer lookup
            ' is made.
            IVendorRet = qbRetObj
            QBRObj.SetEntityName(IVendorRet.Name.GetValue)
            QBRObj.SetListTxnID(IVendorRet.ListID.GetValue)

            ' Vendor layout differs from Customer: MisFieldOne holds the creation date,
            ' MisFieldTwo holds the balance text, and MisFieldThree is not set.
            If IVendorRet.TimeCreated IsNot Nothing Then
                QBRObj.SetMisFieldOne(IVendorRet.TimeCreated.GetValue.ToShortDateString)
            End If

            If IVendorRet.Balance IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IVendorRet.Balance.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IVendorRet.Balance.GetValue * 100))
            End If

            If IVendorRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If

        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Item Then
            'Deal with any Items here

            Dim IORItemRet As QBFC5Lib.IORItemRet
            Dim strItemName As String
            Dim strItemRefName As String
            Dim strItemDescription As String
            Dim strItemListID As String
            Dim DataExtList As QBFC5Lib.IDataExtRetList

            Dim strQBExistItemType As String
            IORItemRet = qbRetObj

            ' The enum name is only a starting value. Each matched branch below replaces it with a
            ' readable label, so the enum name survives only if no branch matches.
            strQBExistItemType = IORItemRet.ortype.ToString
            '*****************   
            'determine the itemType and go to AccountRef for short item information
            '*****************
            If (IORItemRet.ortype = ENORItemRet.orirItemDiscountRet) Then
                ' Discount items use FullName and take the account from AccountRef and the
                ' description from ItemDesc.
                With IORItemRet.ItemDiscountRet
                    strItemName = .FullName.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Discount Item"

                    If .AccountRef IsNot Nothing Then
                        strItemRefName = .AccountRef.FullName.GetValue
                    End If

                    If .ItemDesc IsNot Nothing Then
                        strItemDescription = .ItemDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemFixedAssetRet) Then
                ' Fixed-asset items use Name rather than FullName, and their account and
                ' description come from the asset-specific fields AssetAccountRef and AssetDesc.
                With IORItemRet.ItemFixedAssetRet
                    strItemName = .Name.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Fixed Asset Item"

                    If .AssetAccountRef IsNot Nothing Then
                        strItemRefName = .AssetAccountRef.FullName.GetValue
                    End If

                    If .AssetDesc IsNot Nothing Then
                        strItemDescription = .AssetDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemGroupRet) Then
                ' Group items have no account reference, so strItemRefName stays unset and
                ' MisFieldTwo gets no value for this kind.
                With IORItemRet.ItemGroupRet
                    strItemName = .Name.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Group Item"

                    If .ItemDesc IsNot Nothing Then
                        strItemDescription = .ItemDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemInventoryAssemblyRet) Then
                ' Only the name and ListID are read for assembly items. No account or description
                ' is taken, so MisFieldTwo and MisFieldThree stay empty.
                With IORItemRet.ItemInventoryAssemblyRet
                    strItemName = .FullName.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Inv. Assembly Item"

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemInventoryRet) Then
                ' Inventory parts are handled like assemblies: name and ListID only, with no
                ' account or description.
                With IORItemRet.ItemInventoryRet
                    strItemName = .FullName.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Inventory Part Item"

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemNonInventoryRet) Then
                With IORItemRet.ItemNonInventoryRet
                    strItemName = .FullName.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Non-inv. Part Item"

                    ' ORSalesPurchase comes in two shapes. SalesAndPurchase supplies the income
                    ' account and the sales description, while SalesOrPurchase supplies a single
                    ' account and description. If the ortype is neither, both values stay unset.
                    If .ORSalesPurchase.ortype = ENORSalesPurchase.orspSalesAndPurchase Then
                        If .ORSalesPurchase.SalesAndPurchase.IncomeAccountRef IsNot Nothing Then
                            strItemRefName = .ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.GetValue
                        End If
                        If .ORSalesPurchase.SalesAndPurchase.SalesDesc IsNot Nothing Then
                            strItemDescription = .ORSalesPurchase.SalesAndPurchase.SalesDesc.GetValue
                        End If
                    ElseIf .ORSalesPurchase.ortype = ENORSalesPurchase.orspSalesOrPurchase Then
                        If .ORSalesPurchase.SalesOrPurchase.AccountRef IsNot Nothing Then
                            strItemRefName = .ORSalesPurchase.SalesOrPurchase.AccountRef.FullName.GetValue
                        End If
                        If .ORSalesPurchase.SalesOrPurchase.Desc IsNot Nothing Then
                            strItemDescription = .ORSalesPurchase.SalesOrPurchase.Desc.GetValue
                        End If
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemOtherChargeRet) Then
                ' Other-charge items use the same two-shape account and description logic as
                ' non-inventory parts.
                With IORItemRet.ItemOtherChargeRet
                    strItemName = .FullName.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Other Charge Item"
                    If .ORSalesPurchase.ortype = ENORSalesPurchase.orspSalesAndPurchase Then
                        If .ORSalesPurchase.SalesAndPurchase.IncomeAccountRef IsNot Nothing Then
                            strItemRefName = .ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.GetValue
                        End If
                        If .ORSalesPurchase.SalesAndPurchase.SalesDesc IsNot Nothing Then
                            strItemDescription = .ORSalesPurchase.SalesAndPurchase.SalesDesc.GetValue
                        End If
                    ElseIf .ORSalesPurchase.ortype = ENORSalesPurchase.orspSalesOrPurchase Then
                        If .ORSalesPurchase.SalesOrPurchase.AccountRef IsNot Nothing Then
                            strItemRefName = .ORSalesPurchase.SalesOrPurchase.AccountRef.FullName.GetValue
                        End If
                        If .ORSalesPurchase.SalesOrPurchase.Desc IsNot Nothing Then
                            strItemDescription = .ORSalesPurchase.SalesOrPurchase.Desc.GetValue
                        End If
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemPaymentRet) Then
                ' Payment items use Name and ItemDesc and have no account reference.
                With IORItemRet.ItemPaymentRet
                    strItemName = .Name.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Payment Item"

                    If .ItemDesc IsNot Nothing Then
                        strItemDescription = .ItemDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemSalesTaxGroupRet) Then
                ' Sales tax groups use Name and ItemDesc only.
                With IORItemRet.ItemSalesTaxGroupRet
                    strItemName = .Name.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Sales Tax Group"

                    If .ItemDesc IsNot Nothing Then
                        strItemDescription = .ItemDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemSalesTaxRet) Then
                ' Sales tax items use Name and ItemDesc only.
                With IORItemRet.ItemSalesTaxRet
                    strItemName = .Name.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Sales Tax Item"

                    If .ItemDesc IsNot Nothing Then
                        strItemDescription = .ItemDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemServiceRet) Then
                With IORItemRet.ItemServiceRet
                    strItemName = .FullName.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Service Item"
                    ' The two shapes are tested in the reverse order from the other item kinds.
                    ' The result is the same, because ortype can match only one of them.
                    If .ORSalesPurchase.ortype = ENORSalesPurchase.orspSalesOrPurchase Then
                        If .ORSalesPurchase.SalesOrPurchase.AccountRef IsNot Nothing Then

                            strItemRefName = .ORSalesPurchase.SalesOrPurchase.AccountRef.FullName.GetValue
                        End If
                        If .ORSalesPurchase.SalesOrPurchase.Desc IsNot Nothing Then
                            strItemDescription = .ORSalesPurchase.SalesOrPurchase.Desc.GetValue
                        End If
                    ElseIf .ORSalesPurchase.ortype = ENORSalesPurchase.orspSalesAndPurchase Then
                        If .ORSalesPurchase.SalesAndPurchase.IncomeAccountRef IsNot Nothing Then
                            strItemRefName = .ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.GetValue
                        End If
                        If .ORSalesPurchase.SalesAndPurchase.SalesDesc IsNot Nothing Then
                            strItemDescription = .ORSalesPurchase.SalesAndPurchase.SalesDesc.GetValue
                        End If
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf (IORItemRet.ortype = ENORItemRet.orirItemSubtotalRet) Then
                ' Subtotal items use Name and ItemDesc only.
                With IORItemRet.ItemSubtotalRet
                    strItemName = .Name.GetValue
                    strItemListID = .ListID.GetValue
                    strQBExistItemType = "Subtotal Item"

                    If .ItemDesc IsNot Nothing Then
                        strItemDescription = .ItemDesc.GetValue
                    End If

                    DataExtList = .DataExtRetList
                End With
            ElseIf IORItemRet.ortype = ENORItemRet.orirNone Then

            End If


            ' The item is written to the record only when both the name and the ListID have
            ' values. An orirNone result never sets them, so the record keeps only its mode and
            ' flags. VB's And evaluates both comparisons.
            If (strItemName <> "") And (strItemListID <> "") Then

                ' The mode is set to Item again, which matches the value set at the top of the
                ' function.
                QBRObj.SetQBRecordMode(QBWorkHelper.QBRecordType.Item)

                'add to the listing
                QBRObj.SetEntityName(strItemName)
                QBRObj.SetListTxnID(strItemListID)
                ' Item layout: MisFieldOne holds the readable type label, MisFieldTwo the account
                ' name and MisFieldThree the description. MisFieldTwo and MisFieldThree may be
                ' empty for kinds that never set them.
                QBRObj.SetMisFieldOne(strQBExistItemType)
                QBRObj.SetMisFieldTwo(strItemRefName)
                QBRObj.SetMisFieldThree(strItemDescription)

            End If

            ' The flag is set outside the name check, so even an item that skipped the block above
            ' gets a definite data-extension value.
            If DataExtList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Invoice Then
            'Deal with any Invoices here

            Dim IInvoiceRet As QBFC5Lib.IInvoiceRet
            ' Invoice branch. The entity is the customer or job the invoice is for.
            IInvoiceRet = qbRetObj

            ' CustomerRef is optional. Without it, the record has no entity name or entity ID and
            ' no job lookup is done.
            If IInvoiceRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(IInvoiceRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(IInvoiceRet.CustomerRef.ListID.GetValue)

                ' A job path such as "Smith:Kitchen:Phase1" sends "Smith" to SearchRootCustomer.
                ' The fields set after this call (TxnID, reference, date, amount) come from the
                ' invoice itself.
                If IsThisAJob(IInvoiceRet.CustomerRef.FullName.GetValue) Then
                    Dim strRoot As String = GetRootCustomerName(IInvoiceRet.CustomerRef.FullName.GetValue)
                    Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

                End If
            End If

            ' TxnID is read without a Nothing check, so every transaction Ret passed in must have
            ' it.
            QBRObj.SetListTxnID(IInvoiceRet.TxnID.GetValue)

            ' The reference number is kept in two places, as display text in MisFieldOne and in
            ' its own RefNumber field.
            If IInvoiceRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IInvoiceRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IInvoiceRet.RefNumber.GetValue)
            End If

            ' The date is also kept twice, as short-date text for display and as the date value
            ' itself in TxnDate.
            If IInvoiceRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IInvoiceRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IInvoiceRet.TxnDate.GetValue)
            End If

            ' Invoices take their amount from Subtotal. For example, a Subtotal of 250.5 gives an
            ' Amount of 25050.
            If IInvoiceRet.Subtotal IsNot Nothing Then
                QBRObj.SetMisFieldThree(IInvoiceRet.Subtotal.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IInvoiceRet.Subtotal.GetValue * 100))
            End If

            If IInvoiceRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.SalesOrder Then
            'Deal with any SalesOrders here
            Dim ISalesOrderRet As QBFC5Lib.ISalesOrderRet
            ' Sales orders use the same layout as invoices: reference, date and Subtotal in
            ' MisFieldOne to MisFieldThree, plus the job lookup.
            ISalesOrderRet = qbRetObj

            If ISalesOrderRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(ISalesOrderRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(ISalesOrderRet.CustomerRef.ListID.GetValue)

                If IsThisAJob(ISalesOrderRet.CustomerRef.FullName.GetValue) Then
                    Dim strRoot As String = GetRootCustomerName(ISalesOrderRet.CustomerRef.FullName.GetValue)
                    Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

                End If
            End If

            QBRObj.SetListTxnID(ISalesOrderRet.TxnID.GetValue)

            If ISalesOrderRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(ISalesOrderRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(ISalesOrderRet.RefNumber.GetValue)
            End If

            If ISalesOrderRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ISalesOrderRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ISalesOrderRet.TxnDate.GetValue)
            End If

            If ISalesOrderRet.Subtotal IsNot Nothing Then
                QBRObj.SetMisFieldThree(ISalesOrderRet.Subtotal.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ISalesOrderRet.Subtotal.GetValue * 100))
            End If

            If ISalesOrderRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Check Then
            'Deal with any Checks here

            Dim ICheckRet As QBFC5Lib.ICheckRet
            ' Check branch. The payee can be any entity type, so there is no customer-job lookup
            ' here.
            ICheckRet = qbRetObj

            If ICheckRet.PayeeEntityRef IsNot Nothing Then
                QBRObj.SetEntityName(ICheckRet.PayeeEntityRef.FullName.GetValue)
                QBRObj.SetEntityListID(ICheckRet.PayeeEntityRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(ICheckRet.TxnID.GetValue)


            ' Check layout differs from invoices: MisFieldOne holds the amount, MisFieldTwo the
            ' date and MisFieldThree the account name. The reference number goes only into
            ' RefNumber.
            If ICheckRet.Amount IsNot Nothing Then
                QBRObj.SetMisFieldOne(ICheckRet.Amount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ICheckRet.Amount.GetValue * 100))
            End If

            If ICheckRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ICheckRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ICheckRet.TxnDate.GetValue)
            End If


            If ICheckRet.AccountRef IsNot Nothing Then
                QBRObj.SetMisFieldThree(ICheckRet.AccountRef.FullName.GetValue)
            End If

            If ICheckRet.RefNumber IsNot Nothing Then
                QBRObj.SetRefNumber(ICheckRet.RefNumber.GetValue)
            End If

            If ICheckRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


            ' AccountRef is read a second time to fill the separate bank account name and ID.
            ' MisFieldThree above keeps only the name, as text.
            If ICheckRet.AccountRef IsNot Nothing Then
                QBRObj.SetBankAccountName(ICheckRet.AccountRef.FullName.GetValue)
                QBRObj.SetBankAccountListID(ICheckRet.AccountRef.ListID.GetValue)
            End If



        ElseIf enmQBMode = QBWorkHelper.QBRecordType.PurchaseOrder Then
            'Deal with any IPurchaseOrderRet here

            Dim IPurchaseOrderRet As QBFC5Lib.IPurchaseOrderRet
            ' Purchase orders follow the transaction layout with TotalAmount as the amount and the
            ' vendor as the entity.
            IPurchaseOrderRet = qbRetObj

            If IPurchaseOrderRet.VendorRef IsNot Nothing Then
                QBRObj.SetEntityName(IPurchaseOrderRet.VendorRef.FullName.GetValue)
                QBRObj.SetEntityListID(IPurchaseOrderRet.VendorRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(IPurchaseOrderRet.TxnID.GetValue)


            If IPurchaseOrderRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IPurchaseOrderRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IPurchaseOrderRet.RefNumber.GetValue)
            End If

            If IPurchaseOrderRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IPurchaseOrderRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IPurchaseOrderRet.TxnDate.GetValue)
            End If

            If IPurchaseOrderRet.TotalAmount IsNot Nothing Then
                QBRObj.SetMisFieldThree(IPurchaseOrderRet.TotalAmount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IPurchaseOrderRet.TotalAmount.GetValue * 100))
            End If

            If IPurchaseOrderRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Bill Then
            'Deal with any IBillRet here

            Dim IBillRet As QBFC5Lib.IBillRet
            ' Bills use AmountDue, not a total, for both the display text and the scaled Amount.
            IBillRet = qbRetObj

            If IBillRet.VendorRef IsNot Nothing Then
                QBRObj.SetEntityName(IBillRet.VendorRef.FullName.GetValue)
                QBRObj.SetEntityListID(IBillRet.VendorRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(IBillRet.TxnID.GetValue)


            If IBillRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IBillRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IBillRet.RefNumber.GetValue)
            End If

            If IBillRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IBillRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IBillRet.TxnDate.GetValue)
            End If

            If IBillRet.AmountDue IsNot Nothing Then
                QBRObj.SetMisFieldThree(IBillRet.AmountDue.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IBillRet.AmountDue.GetValue * 100))
            End If

            If IBillRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.BillPaymentCheck Then
            'Deal with any IBillPaymentCheckRet here

            Dim IBillPaymentCheckRet As QBFC5Lib.IBillPaymentCheckRet
            ' Bill payments by check use the same layout as checks. The bank account name appears
            ' only in MisFieldThree, and no bank account name or ID fields are set in this branch.
            IBillPaymentCheckRet = qbRetObj

            If IBillPaymentCheckRet.PayeeEntityRef IsNot Nothing Then
                QBRObj.SetEntityName(IBillPaymentCheckRet.PayeeEntityRef.FullName.GetValue)
                QBRObj.SetEntityListID(IBillPaymentCheckRet.PayeeEntityRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(IBillPaymentCheckRet.TxnID.GetValue)


            If IBillPaymentCheckRet.Amount IsNot Nothing Then
                QBRObj.SetMisFieldOne(IBillPaymentCheckRet.Amount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IBillPaymentCheckRet.Amount.GetValue * 100))
            End If

            If IBillPaymentCheckRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IBillPaymentCheckRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IBillPaymentCheckRet.TxnDate.GetValue)
            End If

            If IBillPaymentCheckRet.BankAccountRef IsNot Nothing Then
                QBRObj.SetMisFieldThree(IBillPaymentCheckRet.BankAccountRef.FullName.GetValue)
            End If

            If IBillPaymentCheckRet.RefNumber IsNot Nothing Then
                QBRObj.SetRefNumber(IBillPaymentCheckRet.RefNumber.GetValue)
            End If

            If IBillPaymentCheckRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.BillPaymentCreditCard Then
            'Deal with any IBillPaymentCreditCardRet here

            Dim IBillPaymentCreditCardRet As QBFC5Lib.IBillPaymentCreditCardRet
            ' Credit-card bill payments set MisFieldOne (amount) and MisFieldTwo (date) but never
            ' MisFieldThree, and no bank account fields.
            IBillPaymentCreditCardRet = qbRetObj

            If IBillPaymentCreditCardRet.PayeeEntityRef IsNot Nothing Then
                QBRObj.SetEntityName(IBillPaymentCreditCardRet.PayeeEntityRef.FullName.GetValue)
                QBRObj.SetEntityListID(IBillPaymentCreditCardRet.PayeeEntityRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(IBillPaymentCreditCardRet.TxnID.GetValue)


            If IBillPaymentCreditCardRet.Amount IsNot Nothing Then
                QBRObj.SetMisFieldOne(IBillPaymentCreditCardRet.Amount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IBillPaymentCreditCardRet.Amount.GetValue * 100))
            End If

            If IBillPaymentCreditCardRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IBillPaymentCreditCardRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IBillPaymentCreditCardRet.TxnDate.GetValue)
            End If

            If IBillPaymentCreditCardRet.RefNumber IsNot Nothing Then
                QBRObj.SetRefNumber(IBillPaymentCreditCardRet.RefNumber.GetValue)
            End If

            If IBillPaymentCreditCardRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Account Then
            'Deal with any Accounts here

            Dim IAccountRet As QBFC5Lib.IAccountRet
            ' Accounts are list records, so the ID is a ListID and no amount is stored.
            ' MisFieldOne holds the account number, MisFieldTwo the creation date and
            ' MisFieldThree the description.
            IAccountRet = qbRetObj

            QBRObj.SetEntityName(IAccountRet.Name.GetValue)
            QBRObj.SetListTxnID(IAccountRet.ListID.GetValue)

            If IAccountRet.AccountNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IAccountRet.AccountNumber.GetValue)
            End If

            If IAccountRet.TimeCreated IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IAccountRet.TimeCreated.GetValue.ToShortDateString)
            End If

            If IAccountRet.Desc IsNot Nothing Then
                QBRObj.SetMisFieldThree(IAccountRet.Desc.GetValue)
            End If


            If IAccountRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.CreditCardCharge Then
            'Deal with any ICreditCardChargeRet here

            Dim ICreditCardChargeRet As QBFC5Lib.ICreditCardChargeRet
            ' Credit-card charges use the reference, date and amount layout, and they copy
            ' AccountRef into the bank account fields as the Check branch does.
            ICreditCardChargeRet = qbRetObj

            If ICreditCardChargeRet.PayeeEntityRef IsNot Nothing Then
                QBRObj.SetEntityName(ICreditCardChargeRet.PayeeEntityRef.FullName.GetValue)
                QBRObj.SetEntityListID(ICreditCardChargeRet.PayeeEntityRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(ICreditCardChargeRet.TxnID.GetValue)


            If ICreditCardChargeRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(ICreditCardChargeRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(ICreditCardChargeRet.RefNumber.GetValue)
            End If

            If ICreditCardChargeRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ICreditCardChargeRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ICreditCardChargeRet.TxnDate.GetValue)
            End If

            If ICreditCardChargeRet.Amount IsNot Nothing Then
                QBRObj.SetMisFieldThree(ICreditCardChargeRet.Amount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ICreditCardChargeRet.Amount.GetValue * 100))
            End If

            If ICreditCardChargeRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If

            If ICreditCardChargeRet.AccountRef IsNot Nothing Then
                QBRObj.SetBankAccountName(ICreditCardChargeRet.AccountRef.FullName.GetValue)
                QBRObj.SetBankAccountListID(ICreditCardChargeRet.AccountRef.ListID.GetValue)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.CreditCardCredit Then
            'Deal with any ICreditCardCreditRet here
            Dim ICreditCardCreditRet As QBFC5Lib.ICreditCardCreditRet
            ' Credit-card credits follow exactly the same layout as credit-card charges.
            ICreditCardCreditRet = qbRetObj

            If ICreditCardCreditRet.PayeeEntityRef IsNot Nothing Then
                QBRObj.SetEntityName(ICreditCardCreditRet.PayeeEntityRef.FullName.GetValue)
                QBRObj.SetEntityListID(ICreditCardCreditRet.PayeeEntityRef.ListID.GetValue)
            End If

            QBRObj.SetListTxnID(ICreditCardCreditRet.TxnID.GetValue)


            If ICreditCardCreditRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(ICreditCardCreditRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(ICreditCardCreditRet.RefNumber.GetValue)
            End If

            If ICreditCardCreditRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ICreditCardCreditRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ICreditCardCreditRet.TxnDate.GetValue)
            End If

            If ICreditCardCreditRet.Amount IsNot Nothing Then
                QBRObj.SetMisFieldThree(ICreditCardCreditRet.Amount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ICreditCardCreditRet.Amount.GetValue * 100))
            End If

            If ICreditCardCreditRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If

            If ICreditCardCreditRet.AccountRef IsNot Nothing Then
                QBRObj.SetBankAccountName(ICreditCardCreditRet.AccountRef.FullName.GetValue)
                QBRObj.SetBankAccountListID(ICreditCardCreditRet.AccountRef.ListID.GetValue)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.CreditMemo Then
            'Deal with any CreditMemos here

            Dim ICreditMemoRet As QBFC5Lib.ICreditMemoRet
            ' Credit memos mirror invoices, including the Subtotal amount and the customer-job
            ' lookup.
            ICreditMemoRet = qbRetObj

            If ICreditMemoRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(ICreditMemoRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(ICreditMemoRet.CustomerRef.ListID.GetValue)

                If IsThisAJob(ICreditMemoRet.CustomerRef.FullName.GetValue) Then
                    Dim strRoot As String = GetRootCustomerName(ICreditMemoRet.CustomerRef.FullName.GetValue)
                    Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

                End If
            End If


            QBRObj.SetListTxnID(ICreditMemoRet.TxnID.GetValue)


            If ICreditMemoRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(ICreditMemoRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(ICreditMemoRet.RefNumber.GetValue)
            End If

            If ICreditMemoRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ICreditMemoRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ICreditMemoRet.TxnDate.GetValue)
            End If

            If ICreditMemoRet.Subtotal IsNot Nothing Then
                QBRObj.SetMisFieldThree(ICreditMemoRet.Subtotal.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ICreditMemoRet.Subtotal.GetValue * 100))
            End If

            If ICreditMemoRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Deposit Then
            'Deal with Deposit here

            Dim IDepositRet As QBFC5Lib.IDepositRet
            ' For deposits, the entity is the account deposited into, not a customer or vendor.
            ' The same reference later fills the bank account fields.
            IDepositRet = qbRetObj

            If IDepositRet.DepositToAccountRef IsNot Nothing Then
                QBRObj.SetEntityName(IDepositRet.DepositToAccountRef.FullName.GetValue)
                QBRObj.SetEntityListID(IDepositRet.DepositToAccountRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(IDepositRet.TxnID.GetValue)


            ' Deposit layout: MisFieldOne holds the deposit total and MisFieldTwo the date. There
            ' is no reference number and MisFieldThree is not set.
            If IDepositRet.DepositTotal IsNot Nothing Then
                QBRObj.SetMisFieldOne(IDepositRet.DepositTotal.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IDepositRet.DepositTotal.GetValue * 100))
            End If

            If IDepositRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IDepositRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IDepositRet.TxnDate.GetValue)
            End If


            If IDepositRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


            If IDepositRet.DepositToAccountRef IsNot Nothing Then
                QBRObj.SetBankAccountName(IDepositRet.DepositToAccountRef.FullName.GetValue)
                QBRObj.SetBankAccountListID(IDepositRet.DepositToAccountRef.ListID.GetValue)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Employee Then
            'Deal with any Employees here

            Dim IEmployeeRet As QBFC5Lib.IEmployeeRet
            ' Employees are list records. MisFieldOne holds the phone, MisFieldTwo the creation
            ' date and MisFieldThree the birth date.
            IEmployeeRet = qbRetObj

            QBRObj.SetEntityName(IEmployeeRet.Name.GetValue)
            QBRObj.SetListTxnID(IEmployeeRet.ListID.GetValue)

            If IEmployeeRet.Phone IsNot Nothing Then
                QBRObj.SetMisFieldOne(IEmployeeRet.Phone.GetValue)
            End If

            If IEmployeeRet.TimeCreated IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IEmployeeRet.TimeCreated.GetValue.ToShortDateString)
            End If

            ' Unlike TimeCreated above, the birth date is not passed through ToShortDateString.
            ' The value goes to SetMisFieldThree as GetValue returns it.
            If IEmployeeRet.BirthDate IsNot Nothing Then
                QBRObj.SetMisFieldThree(IEmployeeRet.BirthDate.GetValue)
            End If

            If IEmployeeRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Estimate Then

            'Deal with any Estimates here
            Dim IEstimateRet As QBFC5Lib.IEstimateRet
            ' Estimates mirror invoices: customer entity with job lookup, then reference, date and
            ' Subtotal.
            IEstimateRet = qbRetObj

            If IEstimateRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(IEstimateRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(IEstimateRet.CustomerRef.ListID.GetValue)

                If IsThisAJob(IEstimateRet.CustomerRef.FullName.GetValue) Then
                    Dim strRoot As String = GetRootCustomerName(IEstimateRet.CustomerRef.FullName.GetValue)
                    Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

                End If
            End If

            QBRObj.SetListTxnID(IEstimateRet.TxnID.GetValue)

            If IEstimateRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IEstimateRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IEstimateRet.RefNumber.GetValue)
            End If

            If IEstimateRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IEstimateRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IEstimateRet.TxnDate.GetValue)
            End If

            If IEstimateRet.Subtotal IsNot Nothing Then
                QBRObj.SetMisFieldThree(IEstimateRet.Subtotal.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IEstimateRet.Subtotal.GetValue * 100))
            End If

            If IEstimateRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.InventoryAdjustment Then
            'Deal with any InventoryAdjustments here

            Dim IInventoryAdjustmentRet As QBFC5Lib.IInventoryAdjustmentRet
            ' Inventory adjustments may name a customer but get no job lookup and store no amount.
            ' MisFieldThree holds the adjustment account name.
            IInventoryAdjustmentRet = qbRetObj

            If IInventoryAdjustmentRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(IInventoryAdjustmentRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(IInventoryAdjustmentRet.CustomerRef.ListID.GetValue)
            End If

            QBRObj.SetListTxnID(IInventoryAdjustmentRet.TxnID.GetValue)


            If IInventoryAdjustmentRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IInventoryAdjustmentRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IInventoryAdjustmentRet.RefNumber.GetValue)
            End If

            If IInventoryAdjustmentRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IInventoryAdjustmentRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IInventoryAdjustmentRet.TxnDate.GetValue)
            End If


            If IInventoryAdjustmentRet.AccountRef IsNot Nothing Then
                QBRObj.SetMisFieldThree(IInventoryAdjustmentRet.AccountRef.FullName.GetValue)
            End If

            If IInventoryAdjustmentRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.ItemReceipt Then
            'Deal with any ItemReceipts here

            Dim ItemReceiptRet As QBFC5Lib.IItemReceiptRet
            ' Item receipts use the vendor as the entity and TotalAmount as the amount.
            ItemReceiptRet = qbRetObj

            If ItemReceiptRet.VendorRef IsNot Nothing Then
                QBRObj.SetEntityName(ItemReceiptRet.VendorRef.FullName.GetValue)
                QBRObj.SetEntityListID(ItemReceiptRet.VendorRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(ItemReceiptRet.TxnID.GetValue)


            If ItemReceiptRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(ItemReceiptRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(ItemReceiptRet.RefNumber.GetValue)
            End If

            If ItemReceiptRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ItemReceiptRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ItemReceiptRet.TxnDate.GetValue)
            End If

            If ItemReceiptRet.TotalAmount IsNot Nothing Then
                QBRObj.SetMisFieldThree(ItemReceiptRet.TotalAmount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ItemReceiptRet.TotalAmount.GetValue * 100))
            End If

            If ItemReceiptRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.JournalEntry Then
            'Deal with any JournalEntries here

            Dim IJournalEntryRet As QBFC5Lib.IJournalEntryRet
            ' Journal entries carry no single entity reference, so the reference number is used as
            ' the entity name. Without a RefNumber, the entity name stays unset.
            IJournalEntryRet = qbRetObj

            If IJournalEntryRet.RefNumber IsNot Nothing Then
                QBRObj.SetEntityName(IJournalEntryRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IJournalEntryRet.RefNumber.GetValue)
            End If

            QBRObj.SetListTxnID(IJournalEntryRet.TxnID.GetValue)


            If IJournalEntryRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldOne(IJournalEntryRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IJournalEntryRet.TxnDate.GetValue)
            End If

            ' The amount is built by adding up the credit lines only, and debit lines are skipped.
            ' For example, credit lines of 100 and 50.25 give db = 150.25, a MisFieldTwo of
            ' "150.25" and an Amount of 15025.
            If IJournalEntryRet.ORJournalLineList IsNot Nothing Then

                Dim db As Double = 0
                Dim i As Integer
                ' The loop runs from 0 to Count - 1, so an empty line list leaves db at 0, which
                ' stores "0" and an Amount of 0.
                For i = 0 To IJournalEntryRet.ORJournalLineList.Count - 1
                    If IJournalEntryRet.ORJournalLineList.GetAt(i).ortype = ENORJournalLine.orjlJournalCreditLine Then
                        ' The credit line's Amount is read without a Nothing check, so every
                        ' credit line must carry an amount.
                        db += IJournalEntryRet.ORJournalLineList.GetAt(i).JournalCreditLine.Amount.GetValue
                    End If
                Next

                ' Double.ToString is used here rather than QBFC's GetAsString, so the text follows
                ' the current culture's number format.
                QBRObj.SetMisFieldTwo(db.ToString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount(db * 100)

            End If

            If IJournalEntryRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.OtherName Then
            'Deal with any OtherNames here

            Dim IOtherNameRet As QBFC5Lib.IOtherNameRet
            ' Other names use Name. MisFieldOne holds the company name and MisFieldTwo the
            ' creation date, and no amount is stored.
            IOtherNameRet = qbRetObj

            QBRObj.SetEntityName(IOtherNameRet.Name.GetValue)
            QBRObj.SetListTxnID(IOtherNameRet.ListID.GetValue)

            If IOtherNameRet.CompanyName IsNot Nothing Then
                QBRObj.SetMisFieldOne(IOtherNameRet.CompanyName.GetValue)
            End If

            If IOtherNameRet.TimeCreated IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IOtherNameRet.TimeCreated.GetValue.ToShortDateString)
            End If

            If IOtherNameRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.ReceivePayment Then
            'Deal with any IReceivePaymentsRet here

            Dim IReceivePaymentRet As QBFC5Lib.IReceivePaymentRet
            ' Received payments follow the customer transaction layout with job lookup, using
            ' TotalAmount as the amount.
            IReceivePaymentRet = qbRetObj

            If IReceivePaymentRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(IReceivePaymentRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(IReceivePaymentRet.CustomerRef.ListID.GetValue)

                If IsThisAJob(IReceivePaymentRet.CustomerRef.FullName.GetValue) Then
                    Dim strRoot As String = GetRootCustomerName(IReceivePaymentRet.CustomerRef.FullName.GetValue)
                    Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

                End If
            End If


            QBRObj.SetListTxnID(IReceivePaymentRet.TxnID.GetValue)


            If IReceivePaymentRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(IReceivePaymentRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IReceivePaymentRet.RefNumber.GetValue)
            End If

            If IReceivePaymentRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IReceivePaymentRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IReceivePaymentRet.TxnDate.GetValue)
            End If

            If IReceivePaymentRet.TotalAmount IsNot Nothing Then
                QBRObj.SetMisFieldThree(IReceivePaymentRet.TotalAmount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IReceivePaymentRet.TotalAmount.GetValue * 100))
            End If

            If IReceivePaymentRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.SalesReceipt Then
            'Deal with any SalesReceipts here

            Dim ISalesReceiptRet As QBFC5Lib.ISalesReceiptRet
            ' Sales receipts follow the same customer layout as received payments, with
            ' TotalAmount as the amount.
            ISalesReceiptRet = qbRetObj

            If ISalesReceiptRet.CustomerRef IsNot Nothing Then
                QBRObj.SetEntityName(ISalesReceiptRet.CustomerRef.FullName.GetValue)
                QBRObj.SetEntityListID(ISalesReceiptRet.CustomerRef.ListID.GetValue)

                If IsThisAJob(ISalesReceiptRet.CustomerRef.FullName.GetValue) Then
                    Dim strRoot As String = GetRootCustomerName(ISalesReceiptRet.CustomerRef.FullName.GetValue)
                    Call QBWorkHelper.SearchRootCustomer(strRoot, QBRObj)

                End If

            End If


            QBRObj.SetListTxnID(ISalesReceiptRet.TxnID.GetValue)


            If ISalesReceiptRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldOne(ISalesReceiptRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(ISalesReceiptRet.RefNumber.GetValue)
            End If

            If ISalesReceiptRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ISalesReceiptRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ISalesReceiptRet.TxnDate.GetValue)
            End If

            If ISalesReceiptRet.TotalAmount IsNot Nothing Then
                QBRObj.SetMisFieldThree(ISalesReceiptRet.TotalAmount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ISalesReceiptRet.TotalAmount.GetValue * 100))
            End If

            If ISalesReceiptRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck Then
            'Deal with any ISalesTaxPaymentCheckRet here
            Dim ISalesTaxPaymentCheckRet As QBFC5Lib.ISalesTaxPaymentCheckRet
            ' Sales tax payment checks use the check layout, and they also copy BankAccountRef
            ' into the bank account name and ID fields.
            ISalesTaxPaymentCheckRet = qbRetObj

            If ISalesTaxPaymentCheckRet.PayeeEntityRef IsNot Nothing Then
                QBRObj.SetEntityName(ISalesTaxPaymentCheckRet.PayeeEntityRef.FullName.GetValue)
                QBRObj.SetEntityListID(ISalesTaxPaymentCheckRet.PayeeEntityRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(ISalesTaxPaymentCheckRet.TxnID.GetValue)


            If ISalesTaxPaymentCheckRet.Amount IsNot Nothing Then
                QBRObj.SetMisFieldOne(ISalesTaxPaymentCheckRet.Amount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((ISalesTaxPaymentCheckRet.Amount.GetValue * 100))
            End If

            If ISalesTaxPaymentCheckRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldTwo(ISalesTaxPaymentCheckRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(ISalesTaxPaymentCheckRet.TxnDate.GetValue)
            End If

            If ISalesTaxPaymentCheckRet.BankAccountRef IsNot Nothing Then
                QBRObj.SetMisFieldThree(ISalesTaxPaymentCheckRet.BankAccountRef.FullName.GetValue)
            End If

            If ISalesTaxPaymentCheckRet.RefNumber IsNot Nothing Then
                QBRObj.SetRefNumber(ISalesTaxPaymentCheckRet.RefNumber.GetValue)
            End If

            If ISalesTaxPaymentCheckRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If

            If ISalesTaxPaymentCheckRet.BankAccountRef IsNot Nothing Then
                QBRObj.SetBankAccountName(ISalesTaxPaymentCheckRet.BankAccountRef.FullName.GetValue)
                QBRObj.SetBankAccountListID(ISalesTaxPaymentCheckRet.BankAccountRef.ListID.GetValue)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.VendorCredit Then
            'Deal with any IVendorCreditRet here

            Dim IVendorCreditRet As QBFC5Lib.IVendorCreditRet
            ' Vendor credits use their own order: MisFieldOne holds the date, MisFieldTwo the
            ' credit amount and MisFieldThree the reference number.
            IVendorCreditRet = qbRetObj
            If IVendorCreditRet.VendorRef IsNot Nothing Then
                QBRObj.SetEntityName(IVendorCreditRet.VendorRef.FullName.GetValue)
                QBRObj.SetEntityListID(IVendorCreditRet.VendorRef.ListID.GetValue)
            End If


            QBRObj.SetListTxnID(IVendorCreditRet.TxnID.GetValue)


            If IVendorCreditRet.TxnDate IsNot Nothing Then
                QBRObj.SetMisFieldOne(IVendorCreditRet.TxnDate.GetValue.ToShortDateString)
                QBRObj.SetTxnDate(IVendorCreditRet.TxnDate.GetValue)
            End If

            If IVendorCreditRet.CreditAmount IsNot Nothing Then
                QBRObj.SetMisFieldTwo(IVendorCreditRet.CreditAmount.GetAsString)
                'the AMOUNT value in dbmodule is multiplied by 100
                QBRObj.SetAmount((IVendorCreditRet.CreditAmount.GetValue * 100))
            End If

            If IVendorCreditRet.RefNumber IsNot Nothing Then
                QBRObj.SetMisFieldThree(IVendorCreditRet.RefNumber.GetValue)
                QBRObj.SetRefNumber(IVendorCreditRet.RefNumber.GetValue)
            End If

            If IVendorCreditRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                QBRObj.SetIsThereDataExt(True)
            End If


        ElseIf enmQBMode = QBWorkHelper.QBRecordType.Company Then
            'Deal with the Company here

            Dim companyRet As QBFC5Lib.ICompanyRet
            ' The company record has no name path and no list ID, so both the entity name and the
            ' ID are taken from CompanyName. When CompanyName is missing, both stay unset.
            companyRet = qbRetObj
            If companyRet.CompanyName IsNot Nothing Then
                QBRObj.SetEntityName(companyRet.CompanyName.GetValue)
            End If


            If companyRet.CompanyName IsNot Nothing Then
                ' The ID is the hash code of the company name, turned into text, so it may be
                ' negative. For example, a hash of -1234 becomes "-1234".
                QBRObj.SetListTxnID(companyRet.CompanyName.GetValue.GetHashCode.ToString)
            End If


            If companyRet.DataExtRetList Is Nothing Then
                QBRObj.SetIsThereDataExt(False)
            Else
                ' The flag starts False even when the list exists. It turns True only if an
                ' extension's name equals the first entry of QBWorkHelper.STR_DATAEXT_NAME_LINE,
                ' and further matches have no extra effect.
                QBRObj.SetIsThereDataExt(False)

                For i As Integer = 0 To companyRet.DataExtRetList.Count - 1
                    ' DataExtName is read without a Nothing check, so every returned extension
                    ' must carry a name.
                    If companyRet.DataExtRetList.GetAt(i).DataExtName.GetValue = QBWorkHelper.STR_DATAEXT_NAME_LINE(0) Then
                        QBRObj.SetIsThereDataExt(True)
                    End If
                Next
            End If
        End If

        'determine if QB Record has its myNote 

        If Encryption.CheckTheExistance(Callback.strNewMyNotePath & QBRObj.GetMyNoteFileName) Then
            'it has a myNote
            QBRObj.SetBolMyNote(True)
        Else
            'it does not have a myNote
            QBRObj.SetBolMyNote(False)
        End If

        ' The myNote check above runs for every mode after the branch has filled the record, so
        ' the file name it uses comes from the final values. Callback.strNewMyNotePath is joined
        ' to that name with no separator added.
        Return QBRObj

    End Function

    ''' <summary>
    ''' A name counts as a job when it contains at least one colon. "Smith:Kitchen" splits into two
    ''' parts and returns True, "Smith" gives one part and returns False, and an empty string gives
    ''' one empty part and returns False. A Nothing argument throws when Split is called.
    ''' </summary>
    Friend Function IsThisAJob(ByVal strCustomerJobFullName As String) As Boolean

        ' Split string based on colon.
        Dim words As String() = strCustomerJobFullName.Split(New Char() {":"c})

        ' A trailing colon is enough: "Smith:" splits into "Smith" and an empty part, so the
        ' length is 2 and the result is True.
        If words.Length > 1 Then
            IsThisAJob = True
        Else
            IsThisAJob = False
        End If

    End Function

    ''' <summary>
    ''' Returns the text before the first colon, which is the top-level customer. It is used after
    ''' IsThisAJob has confirmed that the name is a job path.
    ''' </summary>
    Friend Function GetRootCustomerName(ByVal strCustomerJobFullName As String) As String

        ' Split string based on colon.
        Dim words As String() = strCustomerJobFullName.Split(New Char() {":"c})

        ' Split always returns at least one element, so words(0) exists. Examples:
        ' "Smith:Kitchen:Phase1" gives "Smith", a name with no colon is returned whole, and
        ' ":Kitchen" gives an empty string.
        GetRootCustomerName = CStr(words(0))

    End Function
End Module
