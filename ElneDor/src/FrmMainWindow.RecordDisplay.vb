' Refreshes the main window's record panel and controls from state held by the owning FrmSLBase
' form, and adds file links to the current record. Each method fetches the current QBRecordItem,
' the ListOfLinkedItems or the GeminiConfig from the owner when it runs, so the owner must be a
' FrmSLBase before any of them is called. UpdateQBRecordDisplay sets control visibility, tooltips
' and captions for the record's type, and passes every label text through GetAdjustedShortString
' so it fits its label. UpdateButtonDisplay then sets the save and scan controls from the link
' list's changed flag and the program version. DoAddNewFileLink collects files through the open
' dialog, adds them to the shared list, marks the list as changed and redraws the window, and that
' flag is what later lets the save control appear.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.Drawing
Imports System.Data.OleDb

Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form

#Region "Private Sub"

    ''' <summary>
    ''' Rebuilds the record panel in two passes: the first sets which controls are visible or
    ''' enabled from the record mode and note state, the second fills the caption and the three
    ''' labels for that mode. Every test re-reads GetQBRecordMode, so the record must not change
    ''' while this runs.
    ''' </summary>
    Private Sub UpdateQBRecordDisplay()
        ' The record is read from the owner on every call. The cast throws if the owner is some
        ' other form type.
        Dim qbr As QBRecordItem = DirectCast(Me.Owner, FrmSLBase).GetQBRecordItem()
        ' The labels are cleared first so that an empty record, or a mode that matches no branch
        ' below, never shows text left over from the previous record.
        Me.lbl_QBRecordMain.ResetText()
        Me.lbl_QBRecord1stLine.ResetText()
        Me.lbl_QBRecord2ndLine.ResetText()
        'reset all the tooltip for this entity previous tooltip setup if any
        Me.ToolTip_Info.SetToolTip(Me.gbx_Info, qbr.GetDetailInfo())
        ' The same detail text goes on the group box and all three labels, so hovering anywhere in
        ' the panel shows it. For an empty record, RemoveAll further down removes these tooltips
        ' again.
        Me.ToolTip_Info.SetToolTip(Me.lbl_QBRecordMain, qbr.GetDetailInfo())
        Me.ToolTip_Info.SetToolTip(Me.lbl_QBRecord1stLine, qbr.GetDetailInfo())
        Me.ToolTip_Info.SetToolTip(Me.lbl_QBRecord2ndLine, qbr.GetDetailInfo())
        ' An empty record has nothing to show, note, print or refresh, so every image and action
        ' that needs a record is hidden or disabled.
        If (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_) Then
            'Record is empty
            'you cannot show a qb link, Mynote an buttons
            Me.pbx_Show.Visible = False
            Me.pbx_MyNote_Off.Visible = False
            Me.pbx_MyNote_On.Visible = False
            Me.pbx_MyNote_Hot.Visible = False
            Me.menuItem_File_ShowInQB.Enabled = False
            Me.menuItem_File_DisplayMyNote.Enabled = False
            Me.menuItem_File_Print.Enabled = False
            Me.menuItem_Link_Refresh.Enabled = False
            Me.btnRefresh.Enabled = False
        Else
            'the record is NOT empty
            'disable the show record button in QB if it is a company
            If (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Company) Then
                ' Company records keep the show control hidden and its menu item disabled; every
                ' other non-empty type turns both on.
                Me.pbx_Show.Visible = False
                Me.menuItem_File_ShowInQB.Enabled = False
            Else
                Me.pbx_Show.Visible = True
                Me.menuItem_File_ShowInQB.Enabled = True
            End If
            ' Note, print and refresh are available for every non-empty record type, including
            ' Company.
            Me.menuItem_File_DisplayMyNote.Enabled = True
            Me.menuItem_File_Print.Enabled = True
            Me.menuItem_Link_Refresh.Enabled = True
            Me.btnRefresh.Enabled = True
            'update my note button
            Me.ToolTip_Info.SetToolTip(Me.pbx_Show, "SHOW this record in QuickBooks")
            ' For a non-empty record exactly one of the three note images ends up visible: Off
            ' when there is no note, Hot when the owner reports a hot note, and On otherwise.
            ' IsThisHotNote is asked only when a note exists.
            If qbr.GetBolMyNote() = True Then
                Me.pbx_MyNote_Off.Visible = False
                'if there is an mynote for this record
                If DirectCast(Me.Owner, FrmSLBase).IsThisHotNote() = True Then
                    Me.pbx_MyNote_On.Visible = False
                    Me.pbx_MyNote_Hot.Visible = True
                    'display the tip
                    Me.ToolTip_Info.SetToolTip(Me.pbx_MyNote_Hot, "Please click here to show MyNote")
                Else
                    Me.pbx_MyNote_On.Visible = True
                    Me.pbx_MyNote_Hot.Visible = False
                    Me.ToolTip_Info.SetToolTip(Me.pbx_MyNote_On, "Please click here to show MyNote")
                End If

            Else
                ' no mynote for this record
                Me.pbx_MyNote_Off.Visible = True               'display the off
                Me.pbx_MyNote_On.Visible = False
                Me.pbx_MyNote_Hot.Visible = False
                Me.ToolTip_Info.SetToolTip(Me.pbx_MyNote_Off, "Please click here to add MyNote")
            End If
        End If

        'update qb record display
        If (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_) Then
            ' RemoveAll clears every tooltip on this ToolTip component, including the detail text
            ' set at the top and the show and note tips from an earlier record. The save control
            ' is hidden here no matter what the link list holds.
            Me.gbx_Info.Text = "New Record"
            'empty QB
            'no info is needed to be displayed
            'clear all tooltips for every record
            Me.ToolTip_Info.RemoveAll()
            'remove the save button
            Me.pbx_Save.Visible = False
            Me.menuItem_Link_SaveAndClear.Enabled = False
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Customer) Then
            ' Each typed branch captions the group box with the enum member's name through
            ' ToString, puts the entity name on the main line and labels the two misc fields for
            ' that type. What GetMisFieldOne and GetMisFieldTwo hold depends on the type: here the
            ' first is a company and the second a created date.
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Company: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Created Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Vendor) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            ' Vendor puts the date in the first field and the balance in the second. The "$" is
            ' literal text, so the value is shown exactly as the record formats it.
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Created Date: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Balance: $" & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Item) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Type: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Account: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Account) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            ' Account uses the first misc field for the account number rather than a date or
            ' amount.
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Account #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Created Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Employee) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Phone Number: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Created Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.OtherName) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Company Name: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Created Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Invoice) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Invoice #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.SalesOrder) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("S.O. #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Check) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            ' Check records put the amount first and the date second, the same order used by the
            ' bill payment and sales tax payment branches.
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Amount: $" & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.PurchaseOrder) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("P.O. #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Bill) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Bill #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.BillPaymentCheck) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            ' Both operands are strings here, so + joins them exactly as & does in the other
            ' branches.
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Amount: $" + qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " + qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.BillPaymentCreditCard) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Amount: $" + qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " + qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.CreditCardCharge) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Ref #: " + qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " + qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.CreditCardCredit) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Ref #: " + qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " + qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.CreditMemo) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Credit Memo #: " + qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " + qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Deposit) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            ' Deposit is the only branch that puts a prefix on the main line with the entity name,
            ' and its second line repeats the "Deposit to:" prefix for the second misc field.
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString("Deposit to: " & qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Amount: $" & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Deposit to: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Estimate) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Estimate #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.InventoryAdjustment) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Ref #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.ItemReceipt) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Ref #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.JournalEntry) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            ' JournalEntry shows the entity name as a reference number on the main line and puts
            ' the date first and the amount second.
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString("Ref #: " & qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Amount: $" & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.ReceivePayment) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Ref #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.SalesReceipt) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Ref #: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.SalesTaxPaymentCheck) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Amount: $" & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.VendorCredit) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            ' VendorCredit reverses the usual order, with the date in the first field and the
            ' amount in the second.
            Me.lbl_QBRecord1stLine.Text = Me.GetAdjustedShortString("Date: " & qbr.GetMisFieldOne(), Me.lbl_QBRecord1stLine)
            Me.lbl_QBRecord2ndLine.Text = Me.GetAdjustedShortString("Amount: $" & qbr.GetMisFieldTwo(), Me.lbl_QBRecord2ndLine)
        ElseIf (qbr.GetQBRecordMode() = QBWorkHelper.QBRecordType.Company) Then
            Me.gbx_Info.Text = qbr.GetQBRecordMode().ToString()
            ' Company shows only its name, and both detail lines are set blank again even though
            ' they were cleared at the top.
            Me.lbl_QBRecordMain.Text = Me.GetAdjustedShortString(qbr.GetEntityName(), Me.lbl_QBRecordMain)
            Me.lbl_QBRecord1stLine.Text = ""
            Me.lbl_QBRecord2ndLine.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets the save and scan controls. It is separate from UpdateQBRecordDisplay because the save
    ''' state depends on the link list as well as on the record.
    ''' </summary>
    Private Sub UpdateButtonDisplay()
        Dim qbr As QBRecordItem = DirectCast(Me.Owner, FrmSLBase).GetQBRecordItem()
        Dim lolfList As ListOfLinkedItems = DirectCast(Me.Owner, FrmSLBase).GetListofLinkedFile
        ' Save needs both conditions: the list has changed at some point (DoAddNewFileLink sets
        ' this flag) and a real record is selected. Either one alone keeps the control hidden and
        ' its menu item disabled.
        If (lolfList.GetEverChanged() = True And (qbr.GetQBRecordMode() <> QBWorkHelper.QBRecordType._Empty_)) Then
            'display the save and clear button if the lolf has EVER been changed
            'and there is a QB record selected
            Me.pbx_Save.Visible = True
            Me.menuItem_Link_SaveAndClear.Enabled = True
        Else
            Me.pbx_Save.Visible = False
            Me.menuItem_Link_SaveAndClear.Enabled = False
        End If

        ' Scanning depends only on the program version. Server_Personable and any version not
        ' listed below turn it off, while Server_MultiUser and Desktop_SingleUser turn it on.
        If (Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable) Then
            Me.menuItem_Link_ScanIn.Enabled = False
            Me.pbx_Scan.Enabled = False
            Me.pbx_Scan.Visible = False
        ElseIf (Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_MultiUser) Then
            Me.menuItem_Link_ScanIn.Enabled = True
            Me.pbx_Scan.Enabled = True
            Me.pbx_Scan.Visible = True
        ElseIf (Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Desktop_SingleUser) Then
            Me.menuItem_Link_ScanIn.Enabled = True
            Me.pbx_Scan.Enabled = True
            Me.pbx_Scan.Visible = True
        Else
            ' An unrecognised version is treated like Server_Personable: scan is disabled and
            ' hidden.
            Me.menuItem_Link_ScanIn.Enabled = False
            Me.pbx_Scan.Enabled = False
            Me.pbx_Scan.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Fits a string to a label's pixel width by cutting it and padding with dots. For example,
    ''' with a label 100 px wide and ".." measuring 8 px, the target is 92 px. If the first 15
    ''' characters measure 93 px, the loop stops at i = 15, 14 characters are kept plus "..", and
    ''' dots are added while one more dot would still measure under 100 px. Text that already fits
    ''' is returned unchanged.
    ''' </summary>
    Private Function GetAdjustedShortString(ByVal strTemp As String, ByVal objLinkLabel As Label) As String
        Dim iTempWidth As Integer
        Dim i As Integer
        Dim iFinalWidth As Integer
        Dim iStartWidth As Integer


        ' CreateGraphics returns a GDI object that must be disposed, so Using releases it on every
        ' return path, including the early return below.
        Using g As Graphics = objLinkLabel.CreateGraphics()
            'find the string width in pixel of the current full string
            iTempWidth = CInt(g.MeasureString(strTemp, objLinkLabel.Font).Width)
            'the final string length when displayed will be
            If (strTemp = "" Or objLinkLabel.Width = 0) Then
                ' Empty text or a zero-width label gives an empty result, so no truncation is
                ' tried.
                Return ""
            End If
            'if the temp length is more than the lbl's width, then only substring is performed
            If (iTempWidth > objLinkLabel.Width) Then
                ' Room is kept for the two dots that will be appended, so the cut text plus ".."
                ' does not go past the label. If ".." alone is as wide as the label, iFinalWidth
                ' is zero or less and the loop below does not run.
                iFinalWidth = objLinkLabel.Width - CInt(g.MeasureString("..", objLinkLabel.Font).Width)
                'find the first string's width
                iStartWidth = 0
                i = 0
                ' The loop only runs when the whole string is wider than the label, and so wider
                ' than iFinalWidth, which means it stops no later than the full length. It exits
                ' on the first prefix that reaches the target, so the i - 1 below keeps the
                ' longest prefix still under it. Math.Max covers the case where the loop never ran
                ' and i is 0, which leaves just "..".
                Do Until (iStartWidth >= iFinalWidth)
                    'increase the sub string's length one char by one char
                    i += 1
                    'calculate its new width
                    iStartWidth = CInt(g.MeasureString(strTemp.Substring(0, i), objLinkLabel.Font).Width)
                Loop
                'put the two dot at the end
                strTemp = strTemp.Substring(0, Math.Max(i - 1, 0)) & ".."
                'add more and more dot until the width in pixel has reached the lbl width
                Do Until (CInt(g.MeasureString(strTemp & ".", objLinkLabel.Font).Width) >= objLinkLabel.Width)
                    ' Dots are added one at a time while the next dot would still keep the text
                    ' narrower than the label, so the trailing dots fill the gap the cut left.
                    strTemp += "."
                Loop
            End If
        End Using
        ' Text that already fits, being no wider than the label, comes back unchanged.
        Return strTemp
    End Function

    ''' <summary>
    ''' Copies this window's current size and position into the shared config held by the owner, so
    ''' whatever saves that config later gets the latest bounds.
    ''' </summary>
    Private Sub UpdateMainFormSizeAndLoc()
        DirectCast(Me.Owner, FrmSLBase).GetGeminiConfig.SLMainWidth = Me.Width
        DirectCast(Me.Owner, FrmSLBase).GetGeminiConfig.SLMainHeight = Me.Height
        DirectCast(Me.Owner, FrmSLBase).GetGeminiConfig.SLMainTop = Me.Top
        DirectCast(Me.Owner, FrmSLBase).GetGeminiConfig.SLMainLeft = Me.Left
    End Sub

    Private Sub DoOpenWithExistingQBRecord()
        ' The owner runs the search for an existing record; this form only passes the request on.
        DirectCast(Me.Owner, FrmSLBase).ShowTxnListSeach()
    End Sub

    Private Sub DoOpenWithNewQBRecord()
        ' The owner opens the window with an empty record, which makes the next
        ' UpdateQBRecordDisplay take the empty-record path.
        DirectCast(Me.Owner, FrmSLBase).ShowGeminiWithEmptyQBRecord()
    End Sub

    ''' <summary>
    ''' Lets the user pick files and adds them to the shared link list, either as plain links or
    ''' with a copy or move to the after-link folder, depending on the config. The 10-item limit is
    ''' checked before the dialog opens and again against the number of files chosen.
    ''' </summary>
    Private Sub DoAddNewFileLink()
        Dim qbr As QBRecordItem = DirectCast(Me.Owner, FrmSLBase).GetQBRecordItem()
        Dim lolfList As ListOfLinkedItems = DirectCast(Me.Owner, FrmSLBase).GetListofLinkedFile
        Dim gcNote As GeminiConfig = DirectCast(Me.Owner, FrmSLBase).GetGeminiConfig
        Dim strItemTobeLinkPath As String          'the path for the file to be copied or moved to
        Dim strItemAfterLinkPath As String         'the original path of the file to be copied or moved

        ' This test stops the dialog from opening when the list is already full. It cannot catch a
        ' selection that would push the list past 10, which the count test below handles.
        If lolfList.IsTheListFull() = True Then
            Me.ShowSmallNoticeWindow("You cannot link more than 10 items.")
            Exit Sub
        End If

        'reset the select
        Me.OpenFileDialog_Add.Reset()
        'multiselect is enabled so the user can choose as many files selected each time as possible
        Me.OpenFileDialog_Add.Multiselect = True
        'let the dialog know what is the variable initial directory is
        If (FileManager.DirectoryExist(gcNote.FilesToBeLinkedFromLocation)) Then
            ' The configured source folder is used only if it still exists. Otherwise the dialog
            ' starts in the company file's folder.
            Me.OpenFileDialog_Add.InitialDirectory = gcNote.FilesToBeLinkedFromLocation
        Else
            Me.OpenFileDialog_Add.InitialDirectory = Callback.strCompanyFilePath
        End If
        'set the filter for file extension
        Me.OpenFileDialog_Add.Filter = "All files (*.*)|*.*|Image Files(*.BMP;*.JPG;*.GIF;*.PDF;*.TIF)|*.BMP;*.JPG;*.GIF;*.PDF;*.TIF|Document Files(*.DOC;*.TXT)|*.DOC;*.TXT"
        'show the dialog box as the source linked window
        If (Me.OpenFileDialog_Add.ShowDialog(Me) = DialogResult.OK) Then
            'if the file is already in the list, do nothing
            If (Me.CheckDuplicateFile(OpenFileDialog_Add.FileNames)) Then
                ' A duplicate anywhere in the selection rejects the whole selection, and nothing
                ' is added.
                Me.ShowSmallNoticeWindow("The file is already in the list.")
                Exit Sub
            End If
            'in personable version, if the file is not from p:, ignore it, and give them a suggetion.
            If (Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable And OpenFileDialog_Add.FileName.StartsWith("P:") = False) Then
                'just ignore
                Me.ShowSmallNoticeWindow("Only P drvie files can be added.")
            ElseIf ((lolfList.GetNumberofFiles + OpenFileDialog_Add.FileNames.Length) > 10) Then
                ' The selection is all-or-nothing. For example, 7 linked files plus 4 chosen makes
                ' 11, which is over 10, so none of the 4 are added.
                Me.ShowSmallNoticeWindow("You cannot link more than 10 items.")
            Else
                'fill the list with the item selected in the list
                Dim i As Integer
                ' Each selected file is added in its own pass. The changed flag is set and the
                ' window redrawn once, after the whole selection is in.
                For i = 0 To (OpenFileDialog_Add.FileNames.Length - 1)
                    'depends on the type of the it
                    '------------
                    'Turbo Folder-------------------
                    '------------
                    If ((gcNote.EnableTurboFolder Or gcNote.EnableAfterLinkOption) And gcNote.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection) Then
                        'calculate where the file is to be copied
                        strItemAfterLinkPath = OpenFileDialog_Add.FileNames(i)            'initialize to the original path 
                        ' In this branch strItemAfterLinkPath holds the chosen source file and
                        ' strItemTobeLinkPath the destination. The destination is
                        ' AfterLinkLocation with the file name joined directly, so the location
                        ' must carry its own trailing separator.
                        strItemTobeLinkPath = gcNote.AfterLinkLocation & FileManager.GetFileName(strItemAfterLinkPath)
                        If (gcNote.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.CopyTo) Then
                            ' call function to copy from current location into the after link location
                            lolfList.AddFileLink(strItemAfterLinkPath, ListOfLinkedItems.AfterSaveOption.CopyTo, strItemTobeLinkPath)

                        ElseIf (gcNote.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo) Then
                            ' The copy or move itself is left to the list through the
                            ' AfterSaveOption passed in. If AfterLinkMethod is neither CopyTo nor
                            ' MoveTo, this file is not added at all.
                            lolfList.AddFileLink(strItemAfterLinkPath, ListOfLinkedItems.AfterSaveOption.MoveTo, strItemTobeLinkPath)
                        End If
                        '------------
                        'Not Turbo Folder-------------------
                        '------------
                    Else
                        ' With no after-link handling, the file is linked where it already is.
                        lolfList.AddFileLink(OpenFileDialog_Add.FileNames(i))
                    End If
                Next
                'mark the list as ever changed
                lolfList.SetEverChanged(True)
                'update the frmMainwindow and update the thumbnail at the end
                UpdateFrmMainWindowDisplay()

            End If
        Else
            ' When the dialog is cancelled, the configured always-on-top setting is applied to
            ' this window again. The accepted path does not do this.
            Me.TopMost = gcNote.GetAlwaysTopMost()
        End If
    End Sub
#End Region

End Class
