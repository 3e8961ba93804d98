Option Strict On
Option Explicit On

Imports System.IO
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports QBFC5Lib

Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmTurboFolderViewer))
        Me.tvw_Folder = New System.Windows.Forms.TreeView
        Me.btn_Close = New System.Windows.Forms.Button
        Me.gbx_TurboFolder = New System.Windows.Forms.GroupBox
        Me.gbx_QBRecords = New System.Windows.Forms.GroupBox
        Me.lvw_QBRecord = New System.Windows.Forms.ListView
        Me.gbx_LinkedFiles = New System.Windows.Forms.GroupBox
        Me.lvw_LinkedFile = New System.Windows.Forms.ListView
        Me.ContextMenu_LinkedFiles = New System.Windows.Forms.ContextMenu
        Me.MenuItem_LinkedFiles_Open = New System.Windows.Forms.MenuItem
        Me.MenuItem_LinkedFiles_SP1 = New System.Windows.Forms.MenuItem
        Me.MenuItem_LinkedFiles_CopyTo = New System.Windows.Forms.MenuItem
        Me.MenuItem_LinkedFiles_MoveTo = New System.Windows.Forms.MenuItem
        Me.MenuItem_LinkedFiles_SP2 = New System.Windows.Forms.MenuItem
        Me.MenuItem_LinkedFiles_Delete = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog_TFV = New System.Windows.Forms.SaveFileDialog
        Me.ContextMenu_QuickBooksRecord = New System.Windows.Forms.ContextMenu
        Me.MenuItem_ShowInSourceLink = New System.Windows.Forms.MenuItem
        Me.MenuItem_ShowInQuickBooks = New System.Windows.Forms.MenuItem
        Me.gbx_Filter = New System.Windows.Forms.GroupBox
        Me.lbl_Filter_From = New System.Windows.Forms.Label
        Me.btn_Clear = New System.Windows.Forms.Button
        Me.btn_Refresh = New System.Windows.Forms.Button
        Me.lbl_Filter_AmountSign = New System.Windows.Forms.Label
        Me.dtp_Filter_To = New System.Windows.Forms.DateTimePicker
        Me.cbb_Filter_IsPaid = New System.Windows.Forms.ComboBox
        Me.cbb_Filter_AmountComp = New System.Windows.Forms.ComboBox
        Me.tbx_Filter_Amount = New System.Windows.Forms.TextBox
        Me.lbl_Filter_To = New System.Windows.Forms.Label
        Me.dtp_Filter_From = New System.Windows.Forms.DateTimePicker
        Me.cbx_Filter_IsPaid = New System.Windows.Forms.CheckBox
        Me.cbx_Filter_Amount = New System.Windows.Forms.CheckBox
        Me.cbx_Filter_TxnDate = New System.Windows.Forms.CheckBox
        Me.gbx_TurboFolder.SuspendLayout()
        Me.gbx_QBRecords.SuspendLayout()
        Me.gbx_LinkedFiles.SuspendLayout()
        Me.gbx_Filter.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvw_Folder
        '
        Me.tvw_Folder.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
        Me.tvw_Folder.HideSelection = False
        Me.tvw_Folder.ImageIndex = -1
        Me.tvw_Folder.Location = New System.Drawing.Point(8, 24)
        Me.tvw_Folder.Name = "tvw_Folder"
        Me.tvw_Folder.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Main Company File Root")})
        Me.tvw_Folder.SelectedImageIndex = -1
        Me.tvw_Folder.Size = New System.Drawing.Size(248, 344)
        Me.tvw_Folder.TabIndex = 0
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(592, 456)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(75, 24)
        Me.btn_Close.TabIndex = 1
        Me.btn_Close.Text = "Close"
        '
        'gbx_TurboFolder
        '
        Me.gbx_TurboFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbx_TurboFolder.Controls.Add(Me.tvw_Folder)
        Me.gbx_TurboFolder.Location = New System.Drawing.Point(8, 8)
        Me.gbx_TurboFolder.Name = "gbx_TurboFolder"
        Me.gbx_TurboFolder.Size = New System.Drawing.Size(264, 376)
        Me.gbx_TurboFolder.TabIndex = 3
        Me.gbx_TurboFolder.TabStop = False
        Me.gbx_TurboFolder.Text = "TurboFolder"
        '
        'gbx_QBRecords
        '
        Me.gbx_QBRecords.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_QBRecords.Controls.Add(Me.lvw_QBRecord)
        Me.gbx_QBRecords.Location = New System.Drawing.Point(280, 8)
        Me.gbx_QBRecords.Name = "gbx_QBRecords"
        Me.gbx_QBRecords.Size = New System.Drawing.Size(396, 168)
        Me.gbx_QBRecords.TabIndex = 4
        Me.gbx_QBRecords.TabStop = False
        Me.gbx_QBRecords.Text = "QuickBooks Records"
        '
        'lvw_QBRecord
        '
        Me.lvw_QBRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvw_QBRecord.FullRowSelect = True
        Me.lvw_QBRecord.GridLines = True
        Me.lvw_QBRecord.Location = New System.Drawing.Point(8, 24)
        Me.lvw_QBRecord.MultiSelect = False
        Me.lvw_QBRecord.Name = "lvw_QBRecord"
        Me.lvw_QBRecord.Size = New System.Drawing.Size(380, 136)
        Me.lvw_QBRecord.TabIndex = 1
        Me.lvw_QBRecord.View = System.Windows.Forms.View.Details
        '
        'gbx_LinkedFiles
        '
        Me.gbx_LinkedFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_LinkedFiles.Controls.Add(Me.lvw_LinkedFile)
        Me.gbx_LinkedFiles.Location = New System.Drawing.Point(280, 184)
        Me.gbx_LinkedFiles.Name = "gbx_LinkedFiles"
        Me.gbx_LinkedFiles.Size = New System.Drawing.Size(396, 200)
        Me.gbx_LinkedFiles.TabIndex = 5
        Me.gbx_LinkedFiles.TabStop = False
        Me.gbx_LinkedFiles.Text = "Linked TurboFolder Files"
        '
        'lvw_LinkedFile
        '
        Me.lvw_LinkedFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvw_LinkedFile.FullRowSelect = True
        Me.lvw_LinkedFile.GridLines = True
        Me.lvw_LinkedFile.Location = New System.Drawing.Point(8, 24)
        Me.lvw_LinkedFile.Name = "lvw_LinkedFile"
        Me.lvw_LinkedFile.Size = New System.Drawing.Size(380, 168)
        Me.lvw_LinkedFile.TabIndex = 0
        Me.lvw_LinkedFile.View = System.Windows.Forms.View.Details
        '
        'ContextMenu_LinkedFiles
        '
        Me.ContextMenu_LinkedFiles.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_LinkedFiles_Open, Me.MenuItem_LinkedFiles_SP1, Me.MenuItem_LinkedFiles_CopyTo, Me.MenuItem_LinkedFiles_MoveTo, Me.MenuItem_LinkedFiles_SP2, Me.MenuItem_LinkedFiles_Delete})
        '
        'MenuItem_LinkedFiles_Open
        '
        Me.MenuItem_LinkedFiles_Open.Index = 0
        Me.MenuItem_LinkedFiles_Open.Text = "Open this item"
        '
        'MenuItem_LinkedFiles_SP1
        '
        Me.MenuItem_LinkedFiles_SP1.Index = 1
        Me.MenuItem_LinkedFiles_SP1.Text = "-"
        '
        'MenuItem_LinkedFiles_CopyTo
        '
        Me.MenuItem_LinkedFiles_CopyTo.Index = 2
        Me.MenuItem_LinkedFiles_CopyTo.Text = "Copy to..."
        '
        'MenuItem_LinkedFiles_MoveTo
        '
        Me.MenuItem_LinkedFiles_MoveTo.Index = 3
        Me.MenuItem_LinkedFiles_MoveTo.Text = "Move to..."
        '
        'MenuItem_LinkedFiles_SP2
        '
        Me.MenuItem_LinkedFiles_SP2.Index = 4
        Me.MenuItem_LinkedFiles_SP2.Text = "-"
        '
        'MenuItem_LinkedFiles_Delete
        '
        Me.MenuItem_LinkedFiles_Delete.Index = 5
        Me.MenuItem_LinkedFiles_Delete.Text = "Delete this item"
        '
        'ContextMenu_QuickBooksRecord
        '
        Me.ContextMenu_QuickBooksRecord.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_ShowInSourceLink, Me.MenuItem_ShowInQuickBooks})
        '
        'MenuItem_ShowInSourceLink
        '
        Me.MenuItem_ShowInSourceLink.Index = 0
        Me.MenuItem_ShowInSourceLink.Text = "Show SourceLink"
        '
        'MenuItem_ShowInQuickBooks
        '
        Me.MenuItem_ShowInQuickBooks.Index = 1
        Me.MenuItem_ShowInQuickBooks.Text = "Show QuickBooks Entry"
        '
        'gbx_Filter
        '
        Me.gbx_Filter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbx_Filter.Controls.Add(Me.lbl_Filter_From)
        Me.gbx_Filter.Controls.Add(Me.btn_Clear)
        Me.gbx_Filter.Controls.Add(Me.btn_Refresh)
        Me.gbx_Filter.Controls.Add(Me.lbl_Filter_AmountSign)
        Me.gbx_Filter.Controls.Add(Me.dtp_Filter_To)
        Me.gbx_Filter.Controls.Add(Me.cbb_Filter_IsPaid)
        Me.gbx_Filter.Controls.Add(Me.cbb_Filter_AmountComp)
        Me.gbx_Filter.Controls.Add(Me.tbx_Filter_Amount)
        Me.gbx_Filter.Controls.Add(Me.lbl_Filter_To)
        Me.gbx_Filter.Controls.Add(Me.dtp_Filter_From)
        Me.gbx_Filter.Controls.Add(Me.cbx_Filter_IsPaid)
        Me.gbx_Filter.Controls.Add(Me.cbx_Filter_Amount)
        Me.gbx_Filter.Controls.Add(Me.cbx_Filter_TxnDate)
        Me.gbx_Filter.Location = New System.Drawing.Point(8, 384)
        Me.gbx_Filter.Name = "gbx_Filter"
        Me.gbx_Filter.Size = New System.Drawing.Size(480, 96)
        Me.gbx_Filter.TabIndex = 6
        Me.gbx_Filter.TabStop = False
        Me.gbx_Filter.Text = "QuickBooks Record Filter"
        '
        'lbl_Filter_From
        '
        Me.lbl_Filter_From.Location = New System.Drawing.Point(104, 16)
        Me.lbl_Filter_From.Name = "lbl_Filter_From"
        Me.lbl_Filter_From.Size = New System.Drawing.Size(32, 20)
        Me.lbl_Filter_From.TabIndex = 13
        Me.lbl_Filter_From.Text = "From"
        Me.lbl_Filter_From.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Clear
        '
        Me.btn_Clear.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Clear.Location = New System.Drawing.Point(384, 16)
        Me.btn_Clear.Name = "btn_Clear"
        Me.btn_Clear.Size = New System.Drawing.Size(80, 20)
        Me.btn_Clear.TabIndex = 12
        Me.btn_Clear.Text = "Clear"
        '
        'btn_Refresh
        '
        Me.btn_Refresh.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Refresh.Location = New System.Drawing.Point(384, 64)
        Me.btn_Refresh.Name = "btn_Refresh"
        Me.btn_Refresh.Size = New System.Drawing.Size(80, 20)
        Me.btn_Refresh.TabIndex = 11
        Me.btn_Refresh.Text = "Refresh"
        '
        'lbl_Filter_AmountSign
        '
        Me.lbl_Filter_AmountSign.Location = New System.Drawing.Point(240, 40)
        Me.lbl_Filter_AmountSign.Name = "lbl_Filter_AmountSign"
        Me.lbl_Filter_AmountSign.Size = New System.Drawing.Size(24, 20)
        Me.lbl_Filter_AmountSign.TabIndex = 10
        Me.lbl_Filter_AmountSign.Text = "$"
        Me.lbl_Filter_AmountSign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtp_Filter_To
        '
        Me.dtp_Filter_To.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Filter_To.Location = New System.Drawing.Point(264, 16)
        Me.dtp_Filter_To.Name = "dtp_Filter_To"
        Me.dtp_Filter_To.Size = New System.Drawing.Size(96, 20)
        Me.dtp_Filter_To.TabIndex = 9
        '
        'cbb_Filter_IsPaid
        '
        Me.cbb_Filter_IsPaid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_Filter_IsPaid.Location = New System.Drawing.Point(176, 64)
        Me.cbb_Filter_IsPaid.Name = "cbb_Filter_IsPaid"
        Me.cbb_Filter_IsPaid.Size = New System.Drawing.Size(56, 21)
        Me.cbb_Filter_IsPaid.TabIndex = 8
        '
        'cbb_Filter_AmountComp
        '
        Me.cbb_Filter_AmountComp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbb_Filter_AmountComp.Location = New System.Drawing.Point(176, 40)
        Me.cbb_Filter_AmountComp.Name = "cbb_Filter_AmountComp"
        Me.cbb_Filter_AmountComp.Size = New System.Drawing.Size(56, 21)
        Me.cbb_Filter_AmountComp.TabIndex = 7
        '
        'tbx_Filter_Amount
        '
        Me.tbx_Filter_Amount.Location = New System.Drawing.Point(264, 40)
        Me.tbx_Filter_Amount.Name = "tbx_Filter_Amount"
        Me.tbx_Filter_Amount.Size = New System.Drawing.Size(96, 20)
        Me.tbx_Filter_Amount.TabIndex = 6
        Me.tbx_Filter_Amount.Text = ""
        '
        'lbl_Filter_To
        '
        Me.lbl_Filter_To.Location = New System.Drawing.Point(240, 16)
        Me.lbl_Filter_To.Name = "lbl_Filter_To"
        Me.lbl_Filter_To.Size = New System.Drawing.Size(24, 20)
        Me.lbl_Filter_To.TabIndex = 5
        Me.lbl_Filter_To.Text = "To"
        Me.lbl_Filter_To.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtp_Filter_From
        '
        Me.dtp_Filter_From.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Filter_From.Location = New System.Drawing.Point(136, 16)
        Me.dtp_Filter_From.Name = "dtp_Filter_From"
        Me.dtp_Filter_From.Size = New System.Drawing.Size(96, 20)
        Me.dtp_Filter_From.TabIndex = 3
        '
        'cbx_Filter_IsPaid
        '
        Me.cbx_Filter_IsPaid.Location = New System.Drawing.Point(16, 64)
        Me.cbx_Filter_IsPaid.Name = "cbx_Filter_IsPaid"
        Me.cbx_Filter_IsPaid.Size = New System.Drawing.Size(80, 16)
        Me.cbx_Filter_IsPaid.TabIndex = 2
        Me.cbx_Filter_IsPaid.Text = "IsPaid"
        '
        'cbx_Filter_Amount
        '
        Me.cbx_Filter_Amount.Location = New System.Drawing.Point(16, 40)
        Me.cbx_Filter_Amount.Name = "cbx_Filter_Amount"
        Me.cbx_Filter_Amount.Size = New System.Drawing.Size(80, 16)
        Me.cbx_Filter_Amount.TabIndex = 1
        Me.cbx_Filter_Amount.Text = "Amount"
        '
        'cbx_Filter_TxnDate
        '
        Me.cbx_Filter_TxnDate.Location = New System.Drawing.Point(16, 16)
        Me.cbx_Filter_TxnDate.Name = "cbx_Filter_TxnDate"
        Me.cbx_Filter_TxnDate.Size = New System.Drawing.Size(80, 16)
        Me.cbx_Filter_TxnDate.TabIndex = 0
        Me.cbx_Filter_TxnDate.Text = "Txn Date"
        '
        'FrmTurboFolderViewer
        '
        Me.AcceptButton = Me.btn_Close
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(688, 493)
        Me.Controls.Add(Me.gbx_Filter)
        Me.Controls.Add(Me.gbx_LinkedFiles)
        Me.Controls.Add(Me.gbx_QBRecords)
        Me.Controls.Add(Me.gbx_TurboFolder)
        Me.Controls.Add(Me.btn_Close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "FrmTurboFolderViewer"
        Me.Text = "TurboFolder Viewer - SourceLink"
        Me.gbx_TurboFolder.ResumeLayout(False)
        Me.gbx_QBRecords.ResumeLayout(False)
        Me.gbx_LinkedFiles.ResumeLayout(False)
        Me.gbx_Filter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Runs one QBFC company query to get the company name, ends that session, attaches a column
    ''' sorter to each list view, and builds the folder tree under a single company root node. It
    ''' reads objTFHelper, so SetRootOfTurboFolder must run before the form loads. Any exception,
    ''' including one from a helper that was never set, ends a session that is still open and shows
    ''' a message box.
    ''' </summary>
    Private Sub FrmTurboFolderViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays True only between a successful BeginSession and the normal EndSession, which
        ' limits when the Catch block may end the session.
        Dim blnQBFCOpen As Boolean = False
        Try
            OpenQBFCConnection()
            qbSessionManager.BeginSession("", ENOpenMode.omDontCare)
            blnQBFCOpen = True

            ' Asks for a US-edition request set at qbXML spec version 3.0, so only requests from
            ' that version can be appended.
            Dim requestMsgSet As IMsgSetRequest = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
            ' Leaves the set holding nothing but the company query appended next, which is why
            ' GetAt(0) below is that query's response.
            requestMsgSet.ClearRequests()
            ' With a single query, continuing on error means a failure comes back as a nonzero
            ' StatusCode rather than an exception.
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            Dim companyQuery As ICompanyQuery = requestMsgSet.AppendCompanyQueryRq
            companyQuery.OwnerIDList.Add("{3F58E43C-3980-440D-A918-538380654C0E}")    ' OwnerID for the DSN (meta) data resides in the company file (for QB V5.1)

            Dim responseMsgSet As IMsgSetResponse = qbSessionManager.DoRequests(requestMsgSet)
            Dim response As IResponse = responseMsgSet.ResponseList.GetAt(0)    ' GetAt(0) is the first response, in this query there will only be one response

            qbSessionManager.EndSession()
            ' Cleared right after EndSession so the Catch block never ends the same session a
            ' second time.
            blnQBFCOpen = False

            Dim Result As String = ""
            ' On a nonzero status, Result stays empty and the root node shows only the company
            ' file name.
            If response.StatusCode = 0 Then
                Dim companyRet As ICompanyRet = CType(response.Detail, ICompanyRet)
                Result = companyRet.CompanyName.GetValue()
            End If

            ' Each list view gets its own sorter instance, so sorting one list does not change the
            ' sort column or order of the other.
            objLVWQBRecrodColumnSorter = New ListViewColumnSorter()
            ' Assign the object array to a ListViewSorter
            lvw_QBRecord.ListViewItemSorter = objLVWQBRecrodColumnSorter

            objLVWLinkedFileColumnSorter = New ListViewColumnSorter()
            ' Assign the object array to a ListViewSorter
            lvw_LinkedFile.ListViewItemSorter = objLVWLinkedFileColumnSorter

            ' Removes the designer's placeholder root before the real company node is added.
            tvw_Folder.Nodes.Clear()
            ' With an empty company name the tree stays empty and the filter is never initialized.
            If objTFHelper.CompanyFileName.Length <> 0 Then
                If Result.Length = 0 Then
                    Result = objTFHelper.CompanyFileName
                Else
                    ' For example, "Acme" and "Acme Inc" give the label "Acme (Acme Inc)".
                    Result = objTFHelper.CompanyFileName & " (" & Result & ")"
                End If
                ' Refresh later casts this tag back to TFViewTreeNodeTag and passes it to
                ' ShowFilesAtTheFileViewer, so every node added to the tree needs a tag of that
                ' type.
                Dim objFolderNode As New TreeNode(Result)
                ' Relies on the trailing backslash added in SetRootOfTurboFolder, e.g. "C:\TF\" &
                ' "Acme" & "\" gives "C:\TF\Acme\".
                objFolderNode.Tag = New TFViewTreeNodeTag(objTFHelper.RootOfTurboFolder & objTFHelper.CompanyFileName & "\", False, NodeTag.RecordNodeType.CompanyRootFolder)
                tvw_Folder.Nodes.Add(objFolderNode)

                ' Refresh calls the same routine on the selected node; the two calls differ only
                ' in the last argument, False here and True there.
                ReadFolderStructure(objFolderNode, True, False)

                ' Refresh starts disabled after the first read of the tree and is disabled again
                ' after each refresh.
                btn_Refresh.Enabled = False
                objFolderNode.Expand()
                ' The filter is set up only when a company root node exists; Clear calls
                ' InitializeFilter again and then unchecks the three criteria.
                InitializeFilter()
                UpdateFilterDisplay()
            End If
        Catch Excep As Exception
            ' Reached only when the exception came after BeginSession and before the normal
            ' EndSession, so one session is never ended twice.
            If blnQBFCOpen = True Then
                qbSessionManager.EndSession()
                blnQBFCOpen = False
            End If
            MsgBox("Unexpected error has occurred: " & vbCrLf & Excep.Message, MsgBoxStyle.Critical, "SourceLink")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the root folder and company name that the Load handler reads to label and tag the
    ''' root node. For example, "C:\TF" becomes "C:\TF\", and a root already ending in "\" is kept
    ''' as it is.
    ''' </summary>
    Friend Sub SetRootOfTurboFolder(ByVal RootOfTurboFolder As String, ByVal CompanyName As String)


        ' Guarantees the trailing separator that the path concatenation in the Load handler
        ' depends on.
        If RootOfTurboFolder.EndsWith("\") = False Then
            RootOfTurboFolder &= "\"
        End If
        ' Each call replaces any earlier helper.
        objTFHelper = New TurboFolderHelper()
        objTFHelper.RootOfTurboFolder = RootOfTurboFolder
        objTFHelper.CompanyFileName = CompanyName
    End Sub

    ''' <summary>
    ''' Calls the two-argument overload first, so the helper is rebuilt before objGeminiConfig is
    ''' replaced.
    ''' </summary>
    Friend Sub SetRootOfTurboFolder(ByVal RootOfTurboFolder As String, ByVal CompanyName As String, ByVal objGeminiConfigFile As GeminiConfig)
        Call SetRootOfTurboFolder(RootOfTurboFolder, CompanyName)
        objGeminiConfig = objGeminiConfigFile

    End Sub

    ''' <summary>
    ''' Reads and writes bolShowInSourceLinkOption directly, with no checks and no side effects.
    ''' </summary>
    Friend Property ShowDetailInSourceLinkOption() As Boolean
        Get
            Return bolShowInSourceLinkOption
        End Get
        Set(ByVal Value As Boolean)
            bolShowInSourceLinkOption = Value
        End Set
    End Property

    Private Sub FrmTurboFolderViewer_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Runs on every close path, including the Close button.
        CloseQBFCConnection()
    End Sub

    Private Sub btn_ShowInSourceLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not tvw_Folder.SelectedNode Is Nothing Then
            Dim objFolderNode As TreeNode = tvw_Folder.SelectedNode

        End If
    End Sub

    ''' <summary>
    ''' Lists the column widths of both list views, numbered from 1 per list, and shows them in one
    ''' message box. For example, two QuickBooks record columns of widths 100 and 80 give the lines
    ''' " 1. 100" and " 2. 80" under the first heading.
    ''' </summary>
    Private Sub btn_ColWd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strMessage As String = ""
        strMessage &= "Col Width for lvw_QBRecord" & vbCrLf
        For intCol As Integer = 0 To lvw_QBRecord.Columns.Count - 1
            strMessage &= " " & (intCol + 1).ToString & ". " & lvw_QBRecord.Columns.Item(intCol).Width.ToString & vbCrLf
        Next
        strMessage &= "Col Width for lvw_LinkedFile" & vbCrLf
        For intCol As Integer = 0 To lvw_LinkedFile.Columns.Count - 1
            strMessage &= " " & (intCol + 1).ToString & ". " & lvw_LinkedFile.Columns.Item(intCol).Width.ToString & vbCrLf
        Next
        MsgBox(strMessage)
    End Sub

    ''' <summary>
    ''' Closing the form raises the Closing event, whose handler closes the QBFC connection.
    ''' </summary>
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        ' With an owner, the form is hidden and the owner activated before closing; Close runs in
        ' both cases.
        If Not Me.Owner Is Nothing Then
            Me.Visible = False
            Me.Owner.Activate()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Re-reads the selected folder and repopulates both lists from it. With no node selected
    ''' nothing happens.
    ''' </summary>
    Private Sub btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Refresh.Click
        If Not tvw_Folder.SelectedNode Is Nothing Then
            Dim objFolderNode As TreeNode = tvw_Folder.SelectedNode

            ' Set before the slow re-read and reset to the default cursor once the node has been
            ' expanded.
            Me.Cursor = Cursors.WaitCursor
            ' ListView.Clear drops the columns as well as the items, so both lists are rebuilt.
            lvw_QBRecord.Clear()
            lvw_LinkedFile.Clear()

            ReadFolderStructure(objFolderNode, True, True)
            btn_Refresh.Enabled = False
            ' Assumes every tree node carries a TFViewTreeNodeTag.
            ShowFilesAtTheFileViewer(CType(objFolderNode.Tag, TFViewTreeNodeTag))
            objFolderNode.Expand()

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Resets the filter values through InitializeFilter and then unchecks the date, amount and
    ''' paid criteria, so none of them is active afterwards.
    ''' </summary>
    Private Sub btn_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Clear.Click
        InitializeFilter()
        cbx_Filter_TxnDate.Checked = False
        cbx_Filter_Amount.Checked = False
        cbx_Filter_IsPaid.Checked = False
    End Sub

End Class
