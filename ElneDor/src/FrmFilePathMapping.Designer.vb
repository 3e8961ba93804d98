Partial Friend Class FrmFilePathMapping
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents gbx_FilePathMapping As System.Windows.Forms.GroupBox
	Friend WithEvents tbx_From As System.Windows.Forms.TextBox
	Friend WithEvents tbx_To As System.Windows.Forms.TextBox
	Friend WithEvents btn_Up As System.Windows.Forms.Button
	Friend WithEvents btn_Down As System.Windows.Forms.Button
	Friend WithEvents lbl_ReplaceFrom As System.Windows.Forms.Label
	Friend WithEvents lbl_ReplaceTo As System.Windows.Forms.Label
	Friend WithEvents btn_Delete As System.Windows.Forms.Button
	Friend WithEvents btn_Add As System.Windows.Forms.Button
	Friend WithEvents btn_Apply As System.Windows.Forms.Button
	Friend WithEvents btn_Cancel As System.Windows.Forms.Button
	Friend WithEvents btn_OK As System.Windows.Forms.Button
	Friend WithEvents ColumnHeader_Source As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader_Dest As System.Windows.Forms.ColumnHeader
	Friend WithEvents lvw_Condition As System.Windows.Forms.ListView
	Friend WithEvents btn_Clear As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmFilePathMapping))
        Me.lvw_Condition = New System.Windows.Forms.ListView
        Me.ColumnHeader_Source = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Dest = New System.Windows.Forms.ColumnHeader
        Me.gbx_FilePathMapping = New System.Windows.Forms.GroupBox
        Me.btn_Clear = New System.Windows.Forms.Button
        Me.btn_Add = New System.Windows.Forms.Button
        Me.lbl_ReplaceTo = New System.Windows.Forms.Label
        Me.lbl_ReplaceFrom = New System.Windows.Forms.Label
        Me.btn_Delete = New System.Windows.Forms.Button
        Me.btn_Up = New System.Windows.Forms.Button
        Me.tbx_From = New System.Windows.Forms.TextBox
        Me.tbx_To = New System.Windows.Forms.TextBox
        Me.btn_Down = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Apply = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.gbx_FilePathMapping.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvw_Condition
        '
        Me.lvw_Condition.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Source, Me.ColumnHeader_Dest})
        Me.lvw_Condition.FullRowSelect = True
        Me.lvw_Condition.GridLines = True
        Me.lvw_Condition.HideSelection = False
        Me.lvw_Condition.Location = New System.Drawing.Point(16, 16)
        Me.lvw_Condition.MultiSelect = False
        Me.lvw_Condition.Name = "lvw_Condition"
        Me.lvw_Condition.Size = New System.Drawing.Size(240, 176)
        Me.lvw_Condition.TabIndex = 0
        Me.lvw_Condition.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Source
        '
        Me.ColumnHeader_Source.Text = "Source"
        Me.ColumnHeader_Source.Width = 112
        '
        'ColumnHeader_Dest
        '
        Me.ColumnHeader_Dest.Text = "Destination"
        Me.ColumnHeader_Dest.Width = 124
        '
        'gbx_FilePathMapping
        '
        Me.gbx_FilePathMapping.Controls.Add(Me.btn_Clear)
        Me.gbx_FilePathMapping.Controls.Add(Me.btn_Add)
        Me.gbx_FilePathMapping.Controls.Add(Me.lbl_ReplaceTo)
        Me.gbx_FilePathMapping.Controls.Add(Me.lbl_ReplaceFrom)
        Me.gbx_FilePathMapping.Controls.Add(Me.btn_Delete)
        Me.gbx_FilePathMapping.Controls.Add(Me.btn_Up)
        Me.gbx_FilePathMapping.Controls.Add(Me.lvw_Condition)
        Me.gbx_FilePathMapping.Controls.Add(Me.tbx_From)
        Me.gbx_FilePathMapping.Controls.Add(Me.tbx_To)
        Me.gbx_FilePathMapping.Controls.Add(Me.btn_Down)
        Me.gbx_FilePathMapping.Location = New System.Drawing.Point(8, 8)
        Me.gbx_FilePathMapping.Name = "gbx_FilePathMapping"
        Me.gbx_FilePathMapping.Size = New System.Drawing.Size(344, 272)
        Me.gbx_FilePathMapping.TabIndex = 1
        Me.gbx_FilePathMapping.TabStop = False
        '
        'btn_Clear
        '
        Me.btn_Clear.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Clear.Location = New System.Drawing.Point(264, 208)
        Me.btn_Clear.Name = "btn_Clear"
        Me.btn_Clear.Size = New System.Drawing.Size(64, 20)
        Me.btn_Clear.TabIndex = 8
        Me.btn_Clear.Text = "Clear"
        '
        'btn_Add
        '
        Me.btn_Add.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Add.Location = New System.Drawing.Point(264, 232)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.Size = New System.Drawing.Size(64, 20)
        Me.btn_Add.TabIndex = 7
        Me.btn_Add.Text = "Add"
        '
        'lbl_ReplaceTo
        '
        Me.lbl_ReplaceTo.Location = New System.Drawing.Point(16, 232)
        Me.lbl_ReplaceTo.Name = "lbl_ReplaceTo"
        Me.lbl_ReplaceTo.Size = New System.Drawing.Size(80, 20)
        Me.lbl_ReplaceTo.TabIndex = 6
        Me.lbl_ReplaceTo.Text = "To"
        Me.lbl_ReplaceTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_ReplaceFrom
        '
        Me.lbl_ReplaceFrom.Location = New System.Drawing.Point(16, 208)
        Me.lbl_ReplaceFrom.Name = "lbl_ReplaceFrom"
        Me.lbl_ReplaceFrom.Size = New System.Drawing.Size(80, 20)
        Me.lbl_ReplaceFrom.TabIndex = 5
        Me.lbl_ReplaceFrom.Text = "Change From"
        Me.lbl_ReplaceFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Delete
        '
        Me.btn_Delete.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Delete.Location = New System.Drawing.Point(264, 168)
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.Size = New System.Drawing.Size(64, 20)
        Me.btn_Delete.TabIndex = 4
        Me.btn_Delete.Text = "Delete"
        '
        'btn_Up
        '
        Me.btn_Up.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Up.Location = New System.Drawing.Point(264, 40)
        Me.btn_Up.Name = "btn_Up"
        Me.btn_Up.Size = New System.Drawing.Size(64, 20)
        Me.btn_Up.TabIndex = 2
        Me.btn_Up.Text = "Up"
        '
        'tbx_From
        '
        Me.tbx_From.Location = New System.Drawing.Point(104, 208)
        Me.tbx_From.Name = "tbx_From"
        Me.tbx_From.Size = New System.Drawing.Size(152, 20)
        Me.tbx_From.TabIndex = 0
        Me.tbx_From.Text = ""
        '
        'tbx_To
        '
        Me.tbx_To.Location = New System.Drawing.Point(104, 232)
        Me.tbx_To.Name = "tbx_To"
        Me.tbx_To.Size = New System.Drawing.Size(152, 20)
        Me.tbx_To.TabIndex = 1
        Me.tbx_To.Text = ""
        '
        'btn_Down
        '
        Me.btn_Down.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Down.Location = New System.Drawing.Point(264, 72)
        Me.btn_Down.Name = "btn_Down"
        Me.btn_Down.Size = New System.Drawing.Size(64, 20)
        Me.btn_Down.TabIndex = 3
        Me.btn_Down.Text = "Down"
        '
        'btn_OK
        '
        Me.btn_OK.BackColor = System.Drawing.SystemColors.Control
        Me.btn_OK.Location = New System.Drawing.Point(128, 288)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(64, 24)
        Me.btn_OK.TabIndex = 2
        Me.btn_OK.Text = "OK"
        '
        'btn_Apply
        '
        Me.btn_Apply.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Apply.Location = New System.Drawing.Point(272, 288)
        Me.btn_Apply.Name = "btn_Apply"
        Me.btn_Apply.Size = New System.Drawing.Size(64, 24)
        Me.btn_Apply.TabIndex = 4
        Me.btn_Apply.Text = "Apply"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(200, 288)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(64, 24)
        Me.btn_Cancel.TabIndex = 3
        Me.btn_Cancel.Text = "Cancel"
        '
        'FrmFilePathMapping
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(360, 325)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.gbx_FilePathMapping)
        Me.Controls.Add(Me.btn_Apply)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmFilePathMapping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FilePathMapping - SourceLink"
        Me.gbx_FilePathMapping.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
