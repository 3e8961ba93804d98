Partial Class FrmMainWindow
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMainWindow))
        Me.gbx_Info = New System.Windows.Forms.GroupBox
        Me.pbx_Show = New System.Windows.Forms.PictureBox
        Me.lbl_QBRecordMain = New System.Windows.Forms.Label
        Me.lbl_QBRecord2ndLine = New System.Windows.Forms.Label
        Me.lbl_QBRecord1stLine = New System.Windows.Forms.Label
        Me.pbx_MyNote_On = New System.Windows.Forms.PictureBox
        Me.pbx_MyNote_Off = New System.Windows.Forms.PictureBox
        Me.pbx_MyNote_Hot = New System.Windows.Forms.PictureBox
        Me.gbx_LinkedFiles = New System.Windows.Forms.GroupBox
        Me.lvw_List = New System.Windows.Forms.ListView
        Me.lblNumberOfLinkedFile = New System.Windows.Forms.Label
        Me.btnPrev = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.ToolTip_cbxTop = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog_Add = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip_btnAdd = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu_SL = New System.Windows.Forms.MainMenu
        Me.menuItem_File = New System.Windows.Forms.MenuItem
        Me.menuItem_File_New_WithQBRecord = New System.Windows.Forms.MenuItem
        Me.menuItem_File_New_WithExistingQBRecord = New System.Windows.Forms.MenuItem
        Me.menuItem_File_ShowInQB = New System.Windows.Forms.MenuItem
        Me.menuItem_File_DisplayMyNote = New System.Windows.Forms.MenuItem
        Me.menuItem_File_ShowHotList = New System.Windows.Forms.MenuItem
        Me.menuItem_File_EmailAllWithRecord = New System.Windows.Forms.MenuItem
        Me.menuItem_File_Print = New System.Windows.Forms.MenuItem
        Me.menuItem_File_Print_PrintSummary = New System.Windows.Forms.MenuItem
        Me.menuItem_File_Print_PrintALL = New System.Windows.Forms.MenuItem
        Me.menuItem_File_Seperator1 = New System.Windows.Forms.MenuItem
        Me.menuItem_File_TurboFolder = New System.Windows.Forms.MenuItem
        Me.menuItem_File_TurboFolder_Viewer = New System.Windows.Forms.MenuItem
        Me.menuItem_File_Seperator2 = New System.Windows.Forms.MenuItem
        Me.menuItem_File_Exit = New System.Windows.Forms.MenuItem
        Me.menuItem_Link = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_AddLink = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_AddFolderLink = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_ScanIn = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_DelLink = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_Seperator1 = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_Verify = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_Seperator2 = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_Refresh = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_SaveAndClear = New System.Windows.Forms.MenuItem
        Me.menuItem_Link_DebugMode = New System.Windows.Forms.MenuItem
        Me.menuItem_Option = New System.Windows.Forms.MenuItem
        Me.menuItem_Option_Configuration = New System.Windows.Forms.MenuItem
        Me.menuItem_Option_Seperator1 = New System.Windows.Forms.MenuItem
        Me.menuItem_Option_AlwaysOnTop = New System.Windows.Forms.MenuItem
        Me.menuItem_Option_Seperator2 = New System.Windows.Forms.MenuItem
        Me.menuItem_Option_ReLink = New System.Windows.Forms.MenuItem
        Me.menuItem_Option_FilePathMapping = New System.Windows.Forms.MenuItem
        Me.menuItem_Help = New System.Windows.Forms.MenuItem
        Me.menuItem_Help_QuickGuide = New System.Windows.Forms.MenuItem
        Me.menuItem_Help_GeminiHelp = New System.Windows.Forms.MenuItem
        Me.menuItem_Help_Sp = New System.Windows.Forms.MenuItem
        Me.menuItem_Help_AboutGemini = New System.Windows.Forms.MenuItem
        Me.ToolTip_Menu_SaveClear = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip_Info = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbx_Add = New System.Windows.Forms.PictureBox
        Me.pbx_Scan = New System.Windows.Forms.PictureBox
        Me.pbx_Del = New System.Windows.Forms.PictureBox
        Me.pbx_Verify = New System.Windows.Forms.PictureBox
        Me.pbx_Save = New System.Windows.Forms.PictureBox
        Me.ToolTip_lnkSlot = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog_SL = New System.Windows.Forms.FolderBrowserDialog
        Me.pbx_FolderAdd = New System.Windows.Forms.PictureBox
        Me.ContextMenu_SL = New System.Windows.Forms.ContextMenu
        Me.MenuItem_Context_OpenItem = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_Email = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_Email_WithRecord = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_Email_WithoutRecord = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_SP1 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_CopyTo = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_MoveTo = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_CopyToFinalLoc = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_MoveToFinalLoc = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_LeaveTheFileAsIs = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_SP3 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_Delete = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_SP2 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Context_Properties = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog_SL = New System.Windows.Forms.SaveFileDialog
        Me.gbx_Info.SuspendLayout()
        Me.gbx_LinkedFiles.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbx_Info
        '
        Me.gbx_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_Info.BackColor = System.Drawing.Color.Transparent
        Me.gbx_Info.Controls.Add(Me.pbx_Show)
        Me.gbx_Info.Controls.Add(Me.lbl_QBRecordMain)
        Me.gbx_Info.Controls.Add(Me.lbl_QBRecord2ndLine)
        Me.gbx_Info.Controls.Add(Me.lbl_QBRecord1stLine)
        Me.gbx_Info.Controls.Add(Me.pbx_MyNote_On)
        Me.gbx_Info.Controls.Add(Me.pbx_MyNote_Off)
        Me.gbx_Info.Controls.Add(Me.pbx_MyNote_Hot)
        Me.gbx_Info.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx_Info.ForeColor = System.Drawing.Color.SteelBlue
        Me.gbx_Info.Location = New System.Drawing.Point(4, 0)
        Me.gbx_Info.Name = "gbx_Info"
        Me.gbx_Info.Size = New System.Drawing.Size(184, 72)
        Me.gbx_Info.TabIndex = 0
        Me.gbx_Info.TabStop = False
        Me.gbx_Info.Text = "QuickBooks"
        '
        'pbx_Show
        '
        Me.pbx_Show.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_Show.Image = CType(resources.GetObject("pbx_Show.Image"), System.Drawing.Image)
        Me.pbx_Show.Location = New System.Drawing.Point(136, 16)
        Me.pbx_Show.Name = "pbx_Show"
        Me.pbx_Show.Size = New System.Drawing.Size(40, 16)
        Me.pbx_Show.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Show.TabIndex = 3
        Me.pbx_Show.TabStop = False
        '
        'lbl_QBRecordMain
        '
        Me.lbl_QBRecordMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_QBRecordMain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lbl_QBRecordMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_QBRecordMain.ForeColor = System.Drawing.Color.Black
        Me.lbl_QBRecordMain.Location = New System.Drawing.Point(8, 16)
        Me.lbl_QBRecordMain.Name = "lbl_QBRecordMain"
        Me.lbl_QBRecordMain.Size = New System.Drawing.Size(120, 16)
        Me.lbl_QBRecordMain.TabIndex = 2
        Me.lbl_QBRecordMain.Text = "Record:"
        Me.lbl_QBRecordMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_QBRecord2ndLine
        '
        Me.lbl_QBRecord2ndLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_QBRecord2ndLine.BackColor = System.Drawing.Color.Transparent
        Me.lbl_QBRecord2ndLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_QBRecord2ndLine.ForeColor = System.Drawing.Color.Black
        Me.lbl_QBRecord2ndLine.Location = New System.Drawing.Point(8, 48)
        Me.lbl_QBRecord2ndLine.Name = "lbl_QBRecord2ndLine"
        Me.lbl_QBRecord2ndLine.Size = New System.Drawing.Size(136, 16)
        Me.lbl_QBRecord2ndLine.TabIndex = 1
        Me.lbl_QBRecord2ndLine.Text = "Date: "
        Me.lbl_QBRecord2ndLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_QBRecord1stLine
        '
        Me.lbl_QBRecord1stLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_QBRecord1stLine.BackColor = System.Drawing.Color.Transparent
        Me.lbl_QBRecord1stLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_QBRecord1stLine.ForeColor = System.Drawing.Color.Black
        Me.lbl_QBRecord1stLine.Location = New System.Drawing.Point(8, 32)
        Me.lbl_QBRecord1stLine.Name = "lbl_QBRecord1stLine"
        Me.lbl_QBRecord1stLine.Size = New System.Drawing.Size(136, 16)
        Me.lbl_QBRecord1stLine.TabIndex = 0
        Me.lbl_QBRecord1stLine.Text = "Ref#: "
        Me.lbl_QBRecord1stLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbx_MyNote_On
        '
        Me.pbx_MyNote_On.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_MyNote_On.Image = CType(resources.GetObject("pbx_MyNote_On.Image"), System.Drawing.Image)
        Me.pbx_MyNote_On.Location = New System.Drawing.Point(152, 40)
        Me.pbx_MyNote_On.Name = "pbx_MyNote_On"
        Me.pbx_MyNote_On.Size = New System.Drawing.Size(24, 23)
        Me.pbx_MyNote_On.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_MyNote_On.TabIndex = 20
        Me.pbx_MyNote_On.TabStop = False
        '
        'pbx_MyNote_Off
        '
        Me.pbx_MyNote_Off.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_MyNote_Off.Image = CType(resources.GetObject("pbx_MyNote_Off.Image"), System.Drawing.Image)
        Me.pbx_MyNote_Off.Location = New System.Drawing.Point(152, 40)
        Me.pbx_MyNote_Off.Name = "pbx_MyNote_Off"
        Me.pbx_MyNote_Off.Size = New System.Drawing.Size(24, 23)
        Me.pbx_MyNote_Off.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_MyNote_Off.TabIndex = 21
        Me.pbx_MyNote_Off.TabStop = False
        '
        'pbx_MyNote_Hot
        '
        Me.pbx_MyNote_Hot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_MyNote_Hot.Image = CType(resources.GetObject("pbx_MyNote_Hot.Image"), System.Drawing.Image)
        Me.pbx_MyNote_Hot.Location = New System.Drawing.Point(152, 40)
        Me.pbx_MyNote_Hot.Name = "pbx_MyNote_Hot"
        Me.pbx_MyNote_Hot.Size = New System.Drawing.Size(24, 23)
        Me.pbx_MyNote_Hot.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_MyNote_Hot.TabIndex = 22
        Me.pbx_MyNote_Hot.TabStop = False
        '
        'gbx_LinkedFiles
        '
        Me.gbx_LinkedFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_LinkedFiles.Controls.Add(Me.lvw_List)
        Me.gbx_LinkedFiles.Controls.Add(Me.lblNumberOfLinkedFile)
        Me.gbx_LinkedFiles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx_LinkedFiles.ForeColor = System.Drawing.Color.SteelBlue
        Me.gbx_LinkedFiles.Location = New System.Drawing.Point(4, 72)
        Me.gbx_LinkedFiles.Name = "gbx_LinkedFiles"
        Me.gbx_LinkedFiles.Size = New System.Drawing.Size(136, 216)
        Me.gbx_LinkedFiles.TabIndex = 1
        Me.gbx_LinkedFiles.TabStop = False
        Me.gbx_LinkedFiles.Text = "Linked File"
        '
        'lvw_List
        '
        Me.lvw_List.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvw_List.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvw_List.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvw_List.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvw_List.FullRowSelect = True
        Me.lvw_List.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvw_List.HideSelection = False
        Me.lvw_List.Location = New System.Drawing.Point(4, 20)
        Me.lvw_List.Name = "lvw_List"
        Me.lvw_List.Scrollable = False
        Me.lvw_List.Size = New System.Drawing.Size(128, 172)
        Me.lvw_List.TabIndex = 109
        Me.lvw_List.View = System.Windows.Forms.View.Details
        '
        'lblNumberOfLinkedFile
        '
        Me.lblNumberOfLinkedFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumberOfLinkedFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumberOfLinkedFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberOfLinkedFile.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblNumberOfLinkedFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumberOfLinkedFile.Location = New System.Drawing.Point(88, 192)
        Me.lblNumberOfLinkedFile.Name = "lblNumberOfLinkedFile"
        Me.lblNumberOfLinkedFile.Size = New System.Drawing.Size(40, 16)
        Me.lblNumberOfLinkedFile.TabIndex = 108
        Me.lblNumberOfLinkedFile.Text = "0/10"
        Me.lblNumberOfLinkedFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPrev
        '
        Me.btnPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnPrev.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnPrev.ForeColor = System.Drawing.Color.Black
        Me.btnPrev.Location = New System.Drawing.Point(16, 16)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(42, 24)
        Me.btnPrev.TabIndex = 2
        Me.btnPrev.Text = "<<"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnRefresh)
        Me.GroupBox3.Controls.Add(Me.btnPrev)
        Me.GroupBox3.Controls.Add(Me.btnNext)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBox3.ForeColor = System.Drawing.Color.SteelBlue
        Me.GroupBox3.Location = New System.Drawing.Point(4, 288)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(184, 48)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Control"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnRefresh.ForeColor = System.Drawing.Color.Black
        Me.btnRefresh.Location = New System.Drawing.Point(64, 16)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(56, 24)
        Me.btnRefresh.TabIndex = 13
        Me.btnRefresh.Text = "Revert"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnNext.ForeColor = System.Drawing.Color.Black
        Me.btnNext.Location = New System.Drawing.Point(126, 16)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(42, 24)
        Me.btnNext.TabIndex = 12
        Me.btnNext.Text = ">>"
        '
        'ToolTip_cbxTop
        '
        Me.ToolTip_cbxTop.ShowAlways = True
        '
        'MainMenu_SL
        '
        Me.MainMenu_SL.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_File, Me.menuItem_Link, Me.menuItem_Option, Me.menuItem_Help})
        '
        'menuItem_File
        '
        Me.menuItem_File.Index = 0
        Me.menuItem_File.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_File_New_WithQBRecord, Me.menuItem_File_New_WithExistingQBRecord, Me.menuItem_File_ShowInQB, Me.menuItem_File_DisplayMyNote, Me.menuItem_File_ShowHotList, Me.menuItem_File_EmailAllWithRecord, Me.menuItem_File_Print, Me.menuItem_File_Seperator1, Me.menuItem_File_TurboFolder, Me.menuItem_File_Seperator2, Me.menuItem_File_Exit})
        Me.menuItem_File.Text = "File"
        '
        'menuItem_File_New_WithQBRecord
        '
        Me.menuItem_File_New_WithQBRecord.Index = 0
        Me.menuItem_File_New_WithQBRecord.Text = "New Entry"
        '
        'menuItem_File_New_WithExistingQBRecord
        '
        Me.menuItem_File_New_WithExistingQBRecord.Index = 1
        Me.menuItem_File_New_WithExistingQBRecord.Text = "Search / Report..."
        '
        'menuItem_File_ShowInQB
        '
        Me.menuItem_File_ShowInQB.Index = 2
        Me.menuItem_File_ShowInQB.Text = "Show QuickBooks Entry"
        '
        'menuItem_File_DisplayMyNote
        '
        Me.menuItem_File_DisplayMyNote.Index = 3
        Me.menuItem_File_DisplayMyNote.Text = "Show MyNote..."
        '
        'menuItem_File_ShowHotList
        '
        Me.menuItem_File_ShowHotList.Index = 4
        Me.menuItem_File_ShowHotList.Text = "Show Hot Note List..."
        '
        'menuItem_File_EmailAllWithRecord
        '
        Me.menuItem_File_EmailAllWithRecord.Index = 5
        Me.menuItem_File_EmailAllWithRecord.Text = "Email All Links with Record"
        '
        'menuItem_File_Print
        '
        Me.menuItem_File_Print.Index = 6
        Me.menuItem_File_Print.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_File_Print_PrintSummary, Me.menuItem_File_Print_PrintALL})
        Me.menuItem_File_Print.Text = "Print"
        '
        'menuItem_File_Print_PrintSummary
        '
        Me.menuItem_File_Print_PrintSummary.Index = 0
        Me.menuItem_File_Print_PrintSummary.Text = "Print Summary"
        '
        'menuItem_File_Print_PrintALL
        '
        Me.menuItem_File_Print_PrintALL.Index = 1
        Me.menuItem_File_Print_PrintALL.Text = "Print ALL"
        '
        'menuItem_File_Seperator1
        '
        Me.menuItem_File_Seperator1.Index = 7
        Me.menuItem_File_Seperator1.Text = "-"
        '
        'menuItem_File_TurboFolder
        '
        Me.menuItem_File_TurboFolder.Index = 8
        Me.menuItem_File_TurboFolder.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_File_TurboFolder_Viewer})
        Me.menuItem_File_TurboFolder.Text = "TurboFolder"
        '
        'menuItem_File_TurboFolder_Viewer
        '
        Me.menuItem_File_TurboFolder_Viewer.Index = 0
        Me.menuItem_File_TurboFolder_Viewer.Text = "Structure Viewer"
        '
        'menuItem_File_Seperator2
        '
        Me.menuItem_File_Seperator2.Index = 9
        Me.menuItem_File_Seperator2.Text = "-"
        '
        'menuItem_File_Exit
        '
        Me.menuItem_File_Exit.Index = 10
        Me.menuItem_File_Exit.Text = "Exit"
        '
        'menuItem_Link
        '
        Me.menuItem_Link.Index = 1
        Me.menuItem_Link.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_Link_AddLink, Me.menuItem_Link_AddFolderLink, Me.menuItem_Link_ScanIn, Me.menuItem_Link_DelLink, Me.menuItem_Link_Seperator1, Me.menuItem_Link_Verify, Me.menuItem_Link_Seperator2, Me.menuItem_Link_Refresh, Me.menuItem_Link_SaveAndClear, Me.menuItem_Link_DebugMode})
        Me.menuItem_Link.Text = "Link"
        '
        'menuItem_Link_AddLink
        '
        Me.menuItem_Link_AddLink.Index = 0
        Me.menuItem_Link_AddLink.Text = "Add a File Link..."
        '
        'menuItem_Link_AddFolderLink
        '
        Me.menuItem_Link_AddFolderLink.Index = 1
        Me.menuItem_Link_AddFolderLink.Text = "Add a Folder Link..."
        '
        'menuItem_Link_ScanIn
        '
        Me.menuItem_Link_ScanIn.Index = 2
        Me.menuItem_Link_ScanIn.Text = "Scan in..."
        '
        'menuItem_Link_DelLink
        '
        Me.menuItem_Link_DelLink.Index = 3
        Me.menuItem_Link_DelLink.Text = "Remove Link"
        '
        'menuItem_Link_Seperator1
        '
        Me.menuItem_Link_Seperator1.Index = 4
        Me.menuItem_Link_Seperator1.Text = "-"
        '
        'menuItem_Link_Verify
        '
        Me.menuItem_Link_Verify.Index = 5
        Me.menuItem_Link_Verify.Text = "Verify Links..."
        '
        'menuItem_Link_Seperator2
        '
        Me.menuItem_Link_Seperator2.Index = 6
        Me.menuItem_Link_Seperator2.Text = "-"
        '
        'menuItem_Link_Refresh
        '
        Me.menuItem_Link_Refresh.Index = 7
        Me.menuItem_Link_Refresh.Text = "Revert"
        '
        'menuItem_Link_SaveAndClear
        '
        Me.menuItem_Link_SaveAndClear.Index = 8
        Me.menuItem_Link_SaveAndClear.Text = "Save and New"
        '
        'menuItem_Link_DebugMode
        '
        Me.menuItem_Link_DebugMode.Index = 9
        Me.menuItem_Link_DebugMode.Text = "See List and QBR"
        '
        'menuItem_Option
        '
        Me.menuItem_Option.Index = 2
        Me.menuItem_Option.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_Option_Configuration, Me.menuItem_Option_Seperator1, Me.menuItem_Option_AlwaysOnTop, Me.menuItem_Option_Seperator2, Me.menuItem_Option_ReLink, Me.menuItem_Option_FilePathMapping})
        Me.menuItem_Option.Text = "Option"
        '
        'menuItem_Option_Configuration
        '
        Me.menuItem_Option_Configuration.Index = 0
        Me.menuItem_Option_Configuration.Text = "Configuration..."
        '
        'menuItem_Option_Seperator1
        '
        Me.menuItem_Option_Seperator1.Index = 1
        Me.menuItem_Option_Seperator1.Text = "-"
        '
        'menuItem_Option_AlwaysOnTop
        '
        Me.menuItem_Option_AlwaysOnTop.Index = 2
        Me.menuItem_Option_AlwaysOnTop.Text = "Always on Top"
        '
        'menuItem_Option_Seperator2
        '
        Me.menuItem_Option_Seperator2.Index = 3
        Me.menuItem_Option_Seperator2.Text = "-"
        '
        'menuItem_Option_ReLink
        '
        Me.menuItem_Option_ReLink.Index = 4
        Me.menuItem_Option_ReLink.Text = "ReLink"
        '
        'menuItem_Option_FilePathMapping
        '
        Me.menuItem_Option_FilePathMapping.Index = 5
        Me.menuItem_Option_FilePathMapping.Text = "File PathMapping"
        '
        'menuItem_Help
        '
        Me.menuItem_Help.Index = 3
        Me.menuItem_Help.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItem_Help_QuickGuide, Me.menuItem_Help_GeminiHelp, Me.menuItem_Help_Sp, Me.menuItem_Help_AboutGemini})
        Me.menuItem_Help.Text = "Help"
        '
        'menuItem_Help_QuickGuide
        '
        Me.menuItem_Help_QuickGuide.Index = 0
        Me.menuItem_Help_QuickGuide.Text = "Quick Guide..."
        '
        'menuItem_Help_GeminiHelp
        '
        Me.menuItem_Help_GeminiHelp.Index = 1
        Me.menuItem_Help_GeminiHelp.Text = "SourceLink Help..."
        '
        'menuItem_Help_Sp
        '
        Me.menuItem_Help_Sp.Index = 2
        Me.menuItem_Help_Sp.Text = "-"
        '
        'menuItem_Help_AboutGemini
        '
        Me.menuItem_Help_AboutGemini.Index = 3
        Me.menuItem_Help_AboutGemini.Text = "About SourceLink..."
        '
        'pbx_Add
        '
        Me.pbx_Add.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_Add.BackColor = System.Drawing.Color.Transparent
        Me.pbx_Add.Image = CType(resources.GetObject("pbx_Add.Image"), System.Drawing.Image)
        Me.pbx_Add.Location = New System.Drawing.Point(152, 80)
        Me.pbx_Add.Name = "pbx_Add"
        Me.pbx_Add.Size = New System.Drawing.Size(28, 28)
        Me.pbx_Add.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Add.TabIndex = 14
        Me.pbx_Add.TabStop = False
        '
        'pbx_Scan
        '
        Me.pbx_Scan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_Scan.BackColor = System.Drawing.Color.Transparent
        Me.pbx_Scan.Image = CType(resources.GetObject("pbx_Scan.Image"), System.Drawing.Image)
        Me.pbx_Scan.Location = New System.Drawing.Point(152, 152)
        Me.pbx_Scan.Name = "pbx_Scan"
        Me.pbx_Scan.Size = New System.Drawing.Size(28, 28)
        Me.pbx_Scan.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Scan.TabIndex = 15
        Me.pbx_Scan.TabStop = False
        '
        'pbx_Del
        '
        Me.pbx_Del.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_Del.BackColor = System.Drawing.Color.Transparent
        Me.pbx_Del.Image = CType(resources.GetObject("pbx_Del.Image"), System.Drawing.Image)
        Me.pbx_Del.Location = New System.Drawing.Point(152, 188)
        Me.pbx_Del.Name = "pbx_Del"
        Me.pbx_Del.Size = New System.Drawing.Size(28, 28)
        Me.pbx_Del.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Del.TabIndex = 16
        Me.pbx_Del.TabStop = False
        '
        'pbx_Verify
        '
        Me.pbx_Verify.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_Verify.BackColor = System.Drawing.Color.Transparent
        Me.pbx_Verify.Image = CType(resources.GetObject("pbx_Verify.Image"), System.Drawing.Image)
        Me.pbx_Verify.Location = New System.Drawing.Point(152, 224)
        Me.pbx_Verify.Name = "pbx_Verify"
        Me.pbx_Verify.Size = New System.Drawing.Size(28, 28)
        Me.pbx_Verify.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Verify.TabIndex = 17
        Me.pbx_Verify.TabStop = False
        '
        'pbx_Save
        '
        Me.pbx_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_Save.BackColor = System.Drawing.Color.Transparent
        Me.pbx_Save.Image = CType(resources.GetObject("pbx_Save.Image"), System.Drawing.Image)
        Me.pbx_Save.Location = New System.Drawing.Point(152, 260)
        Me.pbx_Save.Name = "pbx_Save"
        Me.pbx_Save.Size = New System.Drawing.Size(28, 28)
        Me.pbx_Save.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Save.TabIndex = 19
        Me.pbx_Save.TabStop = False
        '
        'pbx_FolderAdd
        '
        Me.pbx_FolderAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbx_FolderAdd.BackColor = System.Drawing.Color.Transparent
        Me.pbx_FolderAdd.Image = CType(resources.GetObject("pbx_FolderAdd.Image"), System.Drawing.Image)
        Me.pbx_FolderAdd.Location = New System.Drawing.Point(152, 116)
        Me.pbx_FolderAdd.Name = "pbx_FolderAdd"
        Me.pbx_FolderAdd.Size = New System.Drawing.Size(28, 28)
        Me.pbx_FolderAdd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_FolderAdd.TabIndex = 20
        Me.pbx_FolderAdd.TabStop = False
        '
        'ContextMenu_SL
        '
        Me.ContextMenu_SL.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_Context_OpenItem, Me.MenuItem_Context_Email, Me.MenuItem_Context_SP1, Me.MenuItem_Context_CopyTo, Me.MenuItem_Context_MoveTo, Me.MenuItem_Context_CopyToFinalLoc, Me.MenuItem_Context_MoveToFinalLoc, Me.MenuItem_Context_LeaveTheFileAsIs, Me.MenuItem_Context_SP3, Me.MenuItem_Context_Delete, Me.MenuItem_Context_SP2, Me.MenuItem_Context_Properties})
        '
        'MenuItem_Context_OpenItem
        '
        Me.MenuItem_Context_OpenItem.Index = 0
        Me.MenuItem_Context_OpenItem.Text = "Open this item"
        '
        'MenuItem_Context_Email
        '
        Me.MenuItem_Context_Email.Index = 1
        Me.MenuItem_Context_Email.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_Context_Email_WithRecord, Me.MenuItem_Context_Email_WithoutRecord})
        Me.MenuItem_Context_Email.Text = "Email this item"
        '
        'MenuItem_Context_Email_WithRecord
        '
        Me.MenuItem_Context_Email_WithRecord.Index = 0
        Me.MenuItem_Context_Email_WithRecord.Text = "With Record"
        '
        'MenuItem_Context_Email_WithoutRecord
        '
        Me.MenuItem_Context_Email_WithoutRecord.Index = 1
        Me.MenuItem_Context_Email_WithoutRecord.Text = "Without Record"
        '
        'MenuItem_Context_SP1
        '
        Me.MenuItem_Context_SP1.Index = 2
        Me.MenuItem_Context_SP1.Text = "-"
        '
        'MenuItem_Context_CopyTo
        '
        Me.MenuItem_Context_CopyTo.Index = 3
        Me.MenuItem_Context_CopyTo.Text = "Copy to..."
        '
        'MenuItem_Context_MoveTo
        '
        Me.MenuItem_Context_MoveTo.Index = 4
        Me.MenuItem_Context_MoveTo.Text = "Move to..."
        '
        'MenuItem_Context_CopyToFinalLoc
        '
        Me.MenuItem_Context_CopyToFinalLoc.Index = 5
        Me.MenuItem_Context_CopyToFinalLoc.Text = "Copy to TurboFolder"
        '
        'MenuItem_Context_MoveToFinalLoc
        '
        Me.MenuItem_Context_MoveToFinalLoc.Index = 6
        Me.MenuItem_Context_MoveToFinalLoc.Text = "Move to TurboFolder"
        '
        'MenuItem_Context_LeaveTheFileAsIs
        '
        Me.MenuItem_Context_LeaveTheFileAsIs.Index = 7
        Me.MenuItem_Context_LeaveTheFileAsIs.Text = "Leave the file as is"
        '
        'MenuItem_Context_SP3
        '
        Me.MenuItem_Context_SP3.Index = 8
        Me.MenuItem_Context_SP3.Text = "-"
        '
        'MenuItem_Context_Delete
        '
        Me.MenuItem_Context_Delete.Index = 9
        Me.MenuItem_Context_Delete.Text = "Remove"
        '
        'MenuItem_Context_SP2
        '
        Me.MenuItem_Context_SP2.Index = 10
        Me.MenuItem_Context_SP2.Text = "-"
        '
        'MenuItem_Context_Properties
        '
        Me.MenuItem_Context_Properties.Index = 11
        Me.MenuItem_Context_Properties.Text = "Properties"
        '
        'FrmMainWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(192, 357)
        Me.Controls.Add(Me.pbx_FolderAdd)
        Me.Controls.Add(Me.pbx_Save)
        Me.Controls.Add(Me.pbx_Verify)
        Me.Controls.Add(Me.pbx_Del)
        Me.Controls.Add(Me.pbx_Scan)
        Me.Controls.Add(Me.pbx_Add)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.gbx_LinkedFiles)
        Me.Controls.Add(Me.gbx_Info)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(400, 384)
        Me.Menu = Me.MainMenu_SL
        Me.MinimumSize = New System.Drawing.Size(200, 384)
        Me.Name = "FrmMainWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SourceLink"
        Me.gbx_Info.ResumeLayout(False)
        Me.gbx_LinkedFiles.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
