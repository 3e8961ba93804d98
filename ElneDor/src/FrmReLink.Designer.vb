Partial Class FrmReLink
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbx_Search As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_PathMapping As System.Windows.Forms.GroupBox
    Friend WithEvents lvw_Preview As System.Windows.Forms.ListView
    Friend WithEvents btn_Perform As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents gbx_Preview As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_ReplaceFrom As System.Windows.Forms.Label
    Friend WithEvents lbl_ReplaceTo As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader_Ori As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_New As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Valid As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbx_Search_Result As System.Windows.Forms.ListBox
    Friend WithEvents btn_Search_Search As System.Windows.Forms.Button
    Friend WithEvents tbx_Search_ResultDetail As System.Windows.Forms.TextBox
    Friend WithEvents btn_Search_Clear As System.Windows.Forms.Button
    Friend WithEvents btn_PathMapping_Apply As System.Windows.Forms.Button
    Friend WithEvents btn_PathMapping_Clear As System.Windows.Forms.Button
    Friend WithEvents lbl_PathMapping_Warning As System.Windows.Forms.Label
    Friend WithEvents pnl_Change As System.Windows.Forms.Panel
    Friend WithEvents lbl_CFrom As System.Windows.Forms.Label
    Friend WithEvents lbl_CTo As System.Windows.Forms.Label
    Friend WithEvents lbl_ChangeFrom As System.Windows.Forms.Label
    Friend WithEvents lbl_ChangeTo As System.Windows.Forms.Label
    Friend WithEvents tbx_ChangeTo As System.Windows.Forms.TextBox
    Friend WithEvents tbx_ChangeFrom As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmReLink))
        Me.gbx_Search = New System.Windows.Forms.GroupBox
        Me.btn_Search_Clear = New System.Windows.Forms.Button
        Me.tbx_Search_ResultDetail = New System.Windows.Forms.TextBox
        Me.lbx_Search_Result = New System.Windows.Forms.ListBox
        Me.btn_Search_Search = New System.Windows.Forms.Button
        Me.gbx_PathMapping = New System.Windows.Forms.GroupBox
        Me.pnl_Change = New System.Windows.Forms.Panel
        Me.lbl_ChangeTo = New System.Windows.Forms.Label
        Me.lbl_ChangeFrom = New System.Windows.Forms.Label
        Me.lbl_CTo = New System.Windows.Forms.Label
        Me.lbl_CFrom = New System.Windows.Forms.Label
        Me.lbl_PathMapping_Warning = New System.Windows.Forms.Label
        Me.btn_PathMapping_Clear = New System.Windows.Forms.Button
        Me.btn_PathMapping_Apply = New System.Windows.Forms.Button
        Me.lbl_ReplaceTo = New System.Windows.Forms.Label
        Me.lbl_ReplaceFrom = New System.Windows.Forms.Label
        Me.tbx_ChangeTo = New System.Windows.Forms.TextBox
        Me.tbx_ChangeFrom = New System.Windows.Forms.TextBox
        Me.lvw_Preview = New System.Windows.Forms.ListView
        Me.ColumnHeader_Ori = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_New = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Valid = New System.Windows.Forms.ColumnHeader
        Me.btn_Perform = New System.Windows.Forms.Button
        Me.btn_Close = New System.Windows.Forms.Button
        Me.gbx_Preview = New System.Windows.Forms.GroupBox
        Me.gbx_Search.SuspendLayout()
        Me.gbx_PathMapping.SuspendLayout()
        Me.pnl_Change.SuspendLayout()
        Me.gbx_Preview.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbx_Search
        '
        Me.gbx_Search.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_Search.Controls.Add(Me.btn_Search_Clear)
        Me.gbx_Search.Controls.Add(Me.tbx_Search_ResultDetail)
        Me.gbx_Search.Controls.Add(Me.lbx_Search_Result)
        Me.gbx_Search.Controls.Add(Me.btn_Search_Search)
        Me.gbx_Search.Location = New System.Drawing.Point(8, 8)
        Me.gbx_Search.Name = "gbx_Search"
        Me.gbx_Search.Size = New System.Drawing.Size(296, 256)
        Me.gbx_Search.TabIndex = 0
        Me.gbx_Search.TabStop = False
        Me.gbx_Search.Text = "1. Find QuickBooks Records"
        '
        'btn_Search_Clear
        '
        Me.btn_Search_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Search_Clear.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Search_Clear.Location = New System.Drawing.Point(192, 24)
        Me.btn_Search_Clear.Name = "btn_Search_Clear"
        Me.btn_Search_Clear.Size = New System.Drawing.Size(80, 24)
        Me.btn_Search_Clear.TabIndex = 2
        Me.btn_Search_Clear.Text = "Clear"
        '
        'tbx_Search_ResultDetail
        '
        Me.tbx_Search_ResultDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbx_Search_ResultDetail.BackColor = System.Drawing.Color.White
        Me.tbx_Search_ResultDetail.Location = New System.Drawing.Point(8, 160)
        Me.tbx_Search_ResultDetail.Multiline = True
        Me.tbx_Search_ResultDetail.Name = "tbx_Search_ResultDetail"
        Me.tbx_Search_ResultDetail.ReadOnly = True
        Me.tbx_Search_ResultDetail.Size = New System.Drawing.Size(280, 88)
        Me.tbx_Search_ResultDetail.TabIndex = 100
        Me.tbx_Search_ResultDetail.TabStop = False
        Me.tbx_Search_ResultDetail.Text = ""
        '
        'lbx_Search_Result
        '
        Me.lbx_Search_Result.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbx_Search_Result.Location = New System.Drawing.Point(8, 56)
        Me.lbx_Search_Result.Name = "lbx_Search_Result"
        Me.lbx_Search_Result.ScrollAlwaysVisible = True
        Me.lbx_Search_Result.Size = New System.Drawing.Size(280, 95)
        Me.lbx_Search_Result.TabIndex = 3
        '
        'btn_Search_Search
        '
        Me.btn_Search_Search.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Search_Search.Location = New System.Drawing.Point(24, 24)
        Me.btn_Search_Search.Name = "btn_Search_Search"
        Me.btn_Search_Search.Size = New System.Drawing.Size(80, 24)
        Me.btn_Search_Search.TabIndex = 1
        Me.btn_Search_Search.Text = "Search"
        '
        'gbx_PathMapping
        '
        Me.gbx_PathMapping.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_PathMapping.Controls.Add(Me.pnl_Change)
        Me.gbx_PathMapping.Controls.Add(Me.lbl_PathMapping_Warning)
        Me.gbx_PathMapping.Controls.Add(Me.btn_PathMapping_Clear)
        Me.gbx_PathMapping.Controls.Add(Me.btn_PathMapping_Apply)
        Me.gbx_PathMapping.Controls.Add(Me.lbl_ReplaceTo)
        Me.gbx_PathMapping.Controls.Add(Me.lbl_ReplaceFrom)
        Me.gbx_PathMapping.Controls.Add(Me.tbx_ChangeTo)
        Me.gbx_PathMapping.Controls.Add(Me.tbx_ChangeFrom)
        Me.gbx_PathMapping.Location = New System.Drawing.Point(312, 8)
        Me.gbx_PathMapping.Name = "gbx_PathMapping"
        Me.gbx_PathMapping.Size = New System.Drawing.Size(256, 256)
        Me.gbx_PathMapping.TabIndex = 1
        Me.gbx_PathMapping.TabStop = False
        Me.gbx_PathMapping.Text = "2. Define PathMapping"
        '
        'pnl_Change
        '
        Me.pnl_Change.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_Change.Controls.Add(Me.lbl_ChangeTo)
        Me.pnl_Change.Controls.Add(Me.lbl_ChangeFrom)
        Me.pnl_Change.Controls.Add(Me.lbl_CTo)
        Me.pnl_Change.Controls.Add(Me.lbl_CFrom)
        Me.pnl_Change.Location = New System.Drawing.Point(16, 24)
        Me.pnl_Change.Name = "pnl_Change"
        Me.pnl_Change.Size = New System.Drawing.Size(224, 56)
        Me.pnl_Change.TabIndex = 10
        '
        'lbl_ChangeTo
        '
        Me.lbl_ChangeTo.Location = New System.Drawing.Point(96, 32)
        Me.lbl_ChangeTo.Name = "lbl_ChangeTo"
        Me.lbl_ChangeTo.Size = New System.Drawing.Size(120, 16)
        Me.lbl_ChangeTo.TabIndex = 9
        Me.lbl_ChangeTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ChangeFrom
        '
        Me.lbl_ChangeFrom.Location = New System.Drawing.Point(96, 8)
        Me.lbl_ChangeFrom.Name = "lbl_ChangeFrom"
        Me.lbl_ChangeFrom.Size = New System.Drawing.Size(120, 16)
        Me.lbl_ChangeFrom.TabIndex = 8
        Me.lbl_ChangeFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_CTo
        '
        Me.lbl_CTo.Location = New System.Drawing.Point(8, 32)
        Me.lbl_CTo.Name = "lbl_CTo"
        Me.lbl_CTo.Size = New System.Drawing.Size(76, 16)
        Me.lbl_CTo.TabIndex = 7
        Me.lbl_CTo.Text = "To :"
        Me.lbl_CTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_CFrom
        '
        Me.lbl_CFrom.Location = New System.Drawing.Point(8, 8)
        Me.lbl_CFrom.Name = "lbl_CFrom"
        Me.lbl_CFrom.Size = New System.Drawing.Size(76, 16)
        Me.lbl_CFrom.TabIndex = 6
        Me.lbl_CFrom.Text = "Change from :"
        Me.lbl_CFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_PathMapping_Warning
        '
        Me.lbl_PathMapping_Warning.Location = New System.Drawing.Point(8, 232)
        Me.lbl_PathMapping_Warning.Name = "lbl_PathMapping_Warning"
        Me.lbl_PathMapping_Warning.Size = New System.Drawing.Size(208, 16)
        Me.lbl_PathMapping_Warning.TabIndex = 9
        Me.lbl_PathMapping_Warning.Text = "** All texts are case sensitive"
        Me.lbl_PathMapping_Warning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_PathMapping_Clear
        '
        Me.btn_PathMapping_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_PathMapping_Clear.BackColor = System.Drawing.SystemColors.Control
        Me.btn_PathMapping_Clear.Location = New System.Drawing.Point(40, 200)
        Me.btn_PathMapping_Clear.Name = "btn_PathMapping_Clear"
        Me.btn_PathMapping_Clear.Size = New System.Drawing.Size(56, 24)
        Me.btn_PathMapping_Clear.TabIndex = 6
        Me.btn_PathMapping_Clear.Text = "Clear"
        '
        'btn_PathMapping_Apply
        '
        Me.btn_PathMapping_Apply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_PathMapping_Apply.BackColor = System.Drawing.SystemColors.Control
        Me.btn_PathMapping_Apply.Location = New System.Drawing.Point(168, 200)
        Me.btn_PathMapping_Apply.Name = "btn_PathMapping_Apply"
        Me.btn_PathMapping_Apply.Size = New System.Drawing.Size(56, 24)
        Me.btn_PathMapping_Apply.TabIndex = 7
        Me.btn_PathMapping_Apply.Text = "Apply"
        '
        'lbl_ReplaceTo
        '
        Me.lbl_ReplaceTo.Location = New System.Drawing.Point(24, 144)
        Me.lbl_ReplaceTo.Name = "lbl_ReplaceTo"
        Me.lbl_ReplaceTo.Size = New System.Drawing.Size(40, 20)
        Me.lbl_ReplaceTo.TabIndex = 6
        Me.lbl_ReplaceTo.Text = "To:"
        Me.lbl_ReplaceTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ReplaceFrom
        '
        Me.lbl_ReplaceFrom.Location = New System.Drawing.Point(24, 88)
        Me.lbl_ReplaceFrom.Name = "lbl_ReplaceFrom"
        Me.lbl_ReplaceFrom.Size = New System.Drawing.Size(80, 20)
        Me.lbl_ReplaceFrom.TabIndex = 5
        Me.lbl_ReplaceFrom.Text = "Change from:"
        Me.lbl_ReplaceFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbx_ChangeTo
        '
        Me.tbx_ChangeTo.Location = New System.Drawing.Point(40, 168)
        Me.tbx_ChangeTo.Name = "tbx_ChangeTo"
        Me.tbx_ChangeTo.Size = New System.Drawing.Size(184, 20)
        Me.tbx_ChangeTo.TabIndex = 5
        Me.tbx_ChangeTo.Text = ""
        '
        'tbx_ChangeFrom
        '
        Me.tbx_ChangeFrom.Location = New System.Drawing.Point(40, 112)
        Me.tbx_ChangeFrom.Name = "tbx_ChangeFrom"
        Me.tbx_ChangeFrom.Size = New System.Drawing.Size(184, 20)
        Me.tbx_ChangeFrom.TabIndex = 4
        Me.tbx_ChangeFrom.Text = ""
        '
        'lvw_Preview
        '
        Me.lvw_Preview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvw_Preview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Ori, Me.ColumnHeader_New, Me.ColumnHeader_Valid})
        Me.lvw_Preview.FullRowSelect = True
        Me.lvw_Preview.GridLines = True
        Me.lvw_Preview.Location = New System.Drawing.Point(8, 16)
        Me.lvw_Preview.MultiSelect = False
        Me.lvw_Preview.Name = "lvw_Preview"
        Me.lvw_Preview.Size = New System.Drawing.Size(544, 160)
        Me.lvw_Preview.TabIndex = 8
        Me.lvw_Preview.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Ori
        '
        Me.ColumnHeader_Ori.Text = "Original Path"
        Me.ColumnHeader_Ori.Width = 243
        '
        'ColumnHeader_New
        '
        Me.ColumnHeader_New.Text = "New Path"
        Me.ColumnHeader_New.Width = 236
        '
        'ColumnHeader_Valid
        '
        Me.ColumnHeader_Valid.Text = "Verify"
        '
        'btn_Perform
        '
        Me.btn_Perform.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Perform.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Perform.Location = New System.Drawing.Point(24, 456)
        Me.btn_Perform.Name = "btn_Perform"
        Me.btn_Perform.Size = New System.Drawing.Size(96, 24)
        Me.btn_Perform.TabIndex = 9
        Me.btn_Perform.Text = "ReLink"
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(456, 456)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(96, 24)
        Me.btn_Close.TabIndex = 10
        Me.btn_Close.Text = "Close"
        '
        'gbx_Preview
        '
        Me.gbx_Preview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_Preview.Controls.Add(Me.lvw_Preview)
        Me.gbx_Preview.Location = New System.Drawing.Point(8, 264)
        Me.gbx_Preview.Name = "gbx_Preview"
        Me.gbx_Preview.Size = New System.Drawing.Size(560, 184)
        Me.gbx_Preview.TabIndex = 5
        Me.gbx_Preview.TabStop = False
        Me.gbx_Preview.Text = "3. Preview the Result"
        '
        'FrmReLink
        '
        Me.AcceptButton = Me.btn_Perform
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(576, 493)
        Me.Controls.Add(Me.gbx_Preview)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.btn_Perform)
        Me.Controls.Add(Me.gbx_PathMapping)
        Me.Controls.Add(Me.gbx_Search)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(582, 518)
        Me.Name = "FrmReLink"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ReLink - SourceLink"
        Me.gbx_Search.ResumeLayout(False)
        Me.gbx_PathMapping.ResumeLayout(False)
        Me.pnl_Change.ResumeLayout(False)
        Me.gbx_Preview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
