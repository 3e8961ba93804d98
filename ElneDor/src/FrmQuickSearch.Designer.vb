Partial Class FrmQuickSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbx_Search As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents tbx_ResultDetail As System.Windows.Forms.TextBox

    Friend WithEvents btn_Select As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents tbx_RefNumber As System.Windows.Forms.TextBox
    Friend WithEvents lbx_Result As System.Windows.Forms.ListBox
    Friend WithEvents rbn_RefNumber As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_TxnDate As System.Windows.Forms.RadioButton
    Friend WithEvents dtp_TxnDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbx_Record As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_TxnName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmQuickSearch))
        Me.gbx_Search = New System.Windows.Forms.GroupBox
        Me.dtp_TxnDate = New System.Windows.Forms.DateTimePicker
        Me.rbn_TxnDate = New System.Windows.Forms.RadioButton
        Me.rbn_RefNumber = New System.Windows.Forms.RadioButton
        Me.btn_Search = New System.Windows.Forms.Button
        Me.tbx_RefNumber = New System.Windows.Forms.TextBox
        Me.tbx_ResultDetail = New System.Windows.Forms.TextBox
        Me.btn_Select = New System.Windows.Forms.Button
        Me.btn_Close = New System.Windows.Forms.Button
        Me.lbx_Result = New System.Windows.Forms.ListBox
        Me.cbx_Record = New System.Windows.Forms.ComboBox
        Me.lbl_TxnName = New System.Windows.Forms.Label
        Me.gbx_Search.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbx_Search
        '
        Me.gbx_Search.BackColor = System.Drawing.Color.Transparent
        Me.gbx_Search.Controls.Add(Me.dtp_TxnDate)
        Me.gbx_Search.Controls.Add(Me.rbn_TxnDate)
        Me.gbx_Search.Controls.Add(Me.rbn_RefNumber)
        Me.gbx_Search.Controls.Add(Me.btn_Search)
        Me.gbx_Search.Controls.Add(Me.tbx_RefNumber)
        Me.gbx_Search.Location = New System.Drawing.Point(8, 32)
        Me.gbx_Search.Name = "gbx_Search"
        Me.gbx_Search.Size = New System.Drawing.Size(272, 96)
        Me.gbx_Search.TabIndex = 100
        Me.gbx_Search.TabStop = False
        Me.gbx_Search.Text = "Specify"
        '
        'dtp_TxnDate
        '
        Me.dtp_TxnDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_TxnDate.Location = New System.Drawing.Point(152, 40)
        Me.dtp_TxnDate.Name = "dtp_TxnDate"
        Me.dtp_TxnDate.Size = New System.Drawing.Size(104, 20)
        Me.dtp_TxnDate.TabIndex = 5
        '
        'rbn_TxnDate
        '
        Me.rbn_TxnDate.Location = New System.Drawing.Point(8, 40)
        Me.rbn_TxnDate.Name = "rbn_TxnDate"
        Me.rbn_TxnDate.Size = New System.Drawing.Size(136, 16)
        Me.rbn_TxnDate.TabIndex = 4
        Me.rbn_TxnDate.Text = "Txn Date"
        '
        'rbn_RefNumber
        '
        Me.rbn_RefNumber.Checked = True
        Me.rbn_RefNumber.Location = New System.Drawing.Point(8, 16)
        Me.rbn_RefNumber.Name = "rbn_RefNumber"
        Me.rbn_RefNumber.Size = New System.Drawing.Size(136, 16)
        Me.rbn_RefNumber.TabIndex = 2
        Me.rbn_RefNumber.TabStop = True
        Me.rbn_RefNumber.Text = "Ref Number"
        '
        'btn_Search
        '
        Me.btn_Search.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Search.Location = New System.Drawing.Point(96, 64)
        Me.btn_Search.Name = "btn_Search"
        Me.btn_Search.Size = New System.Drawing.Size(80, 24)
        Me.btn_Search.TabIndex = 6
        Me.btn_Search.Text = "OK"
        '
        'tbx_RefNumber
        '
        Me.tbx_RefNumber.Location = New System.Drawing.Point(152, 16)
        Me.tbx_RefNumber.Name = "tbx_RefNumber"
        Me.tbx_RefNumber.Size = New System.Drawing.Size(104, 20)
        Me.tbx_RefNumber.TabIndex = 3
        Me.tbx_RefNumber.Text = ""
        '
        'tbx_ResultDetail
        '
        Me.tbx_ResultDetail.BackColor = System.Drawing.SystemColors.Window
        Me.tbx_ResultDetail.Location = New System.Drawing.Point(8, 200)
        Me.tbx_ResultDetail.Multiline = True
        Me.tbx_ResultDetail.Name = "tbx_ResultDetail"
        Me.tbx_ResultDetail.ReadOnly = True
        Me.tbx_ResultDetail.Size = New System.Drawing.Size(272, 88)
        Me.tbx_ResultDetail.TabIndex = 100
        Me.tbx_ResultDetail.TabStop = False
        Me.tbx_ResultDetail.Text = ""
        '
        'btn_Select
        '
        Me.btn_Select.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Select.Location = New System.Drawing.Point(16, 296)
        Me.btn_Select.Name = "btn_Select"
        Me.btn_Select.Size = New System.Drawing.Size(80, 24)
        Me.btn_Select.TabIndex = 7
        Me.btn_Select.Text = "Select"
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(192, 296)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(80, 24)
        Me.btn_Close.TabIndex = 8
        Me.btn_Close.Text = "Close"
        '
        'lbx_Result
        '
        Me.lbx_Result.Location = New System.Drawing.Point(8, 136)
        Me.lbx_Result.Name = "lbx_Result"
        Me.lbx_Result.Size = New System.Drawing.Size(272, 56)
        Me.lbx_Result.TabIndex = 100
        Me.lbx_Result.TabStop = False
        '
        'cbx_Record
        '
        Me.cbx_Record.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_Record.ItemHeight = 13
        Me.cbx_Record.Location = New System.Drawing.Point(136, 8)
        Me.cbx_Record.Name = "cbx_Record"
        Me.cbx_Record.Size = New System.Drawing.Size(128, 21)
        Me.cbx_Record.TabIndex = 1
        '
        'lbl_TxnName
        '
        Me.lbl_TxnName.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TxnName.Location = New System.Drawing.Point(8, 10)
        Me.lbl_TxnName.Name = "lbl_TxnName"
        Me.lbl_TxnName.Size = New System.Drawing.Size(120, 16)
        Me.lbl_TxnName.TabIndex = 0
        Me.lbl_TxnName.Text = "Select Record Type"
        Me.lbl_TxnName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmQuickSearch
        '
        Me.AcceptButton = Me.btn_Select
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(290, 335)
        Me.Controls.Add(Me.lbx_Result)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.btn_Select)
        Me.Controls.Add(Me.tbx_ResultDetail)
        Me.Controls.Add(Me.gbx_Search)
        Me.Controls.Add(Me.cbx_Record)
        Me.Controls.Add(Me.lbl_TxnName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmQuickSearch"
        Me.Text = "Select QuickBooks Record - SourceLink"
        Me.gbx_Search.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
