<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEntityItemSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cbx_Option As System.Windows.Forms.ComboBox
    Friend WithEvents lbx_Result As System.Windows.Forms.ListBox
    Friend WithEvents btn_Select As System.Windows.Forms.Button
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents gbx_QuickBooks As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents tbx_Name As System.Windows.Forms.TextBox
    Friend WithEvents tbx_SelectedItemDetail As System.Windows.Forms.TextBox
    Friend WithEvents btn_Close As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmEntityItemSearch))
        Me.gbx_QuickBooks = New System.Windows.Forms.GroupBox
        Me.btn_Search = New System.Windows.Forms.Button
        Me.tbx_Name = New System.Windows.Forms.TextBox
        Me.lbl_Name = New System.Windows.Forms.Label
        Me.cbx_Option = New System.Windows.Forms.ComboBox
        Me.lbx_Result = New System.Windows.Forms.ListBox
        Me.btn_Select = New System.Windows.Forms.Button
        Me.tbx_SelectedItemDetail = New System.Windows.Forms.TextBox
        Me.btn_Close = New System.Windows.Forms.Button
        Me.gbx_QuickBooks.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbx_QuickBooks
        '
        Me.gbx_QuickBooks.Controls.Add(Me.btn_Search)
        Me.gbx_QuickBooks.Controls.Add(Me.tbx_Name)
        Me.gbx_QuickBooks.Controls.Add(Me.lbl_Name)
        Me.gbx_QuickBooks.Controls.Add(Me.cbx_Option)
        Me.gbx_QuickBooks.Location = New System.Drawing.Point(8, 0)
        Me.gbx_QuickBooks.Name = "gbx_QuickBooks"
        Me.gbx_QuickBooks.Size = New System.Drawing.Size(400, 48)
        Me.gbx_QuickBooks.TabIndex = 0
        Me.gbx_QuickBooks.TabStop = False
        Me.gbx_QuickBooks.Text = "QuickBooks"
        '
        'btn_Search
        '
        Me.btn_Search.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Search.Location = New System.Drawing.Point(344, 16)
        Me.btn_Search.Name = "btn_Search"
        Me.btn_Search.Size = New System.Drawing.Size(48, 24)
        Me.btn_Search.TabIndex = 2
        Me.btn_Search.Text = "Search"
        '
        'tbx_Name
        '
        Me.tbx_Name.Location = New System.Drawing.Point(216, 16)
        Me.tbx_Name.Name = "tbx_Name"
        Me.tbx_Name.Size = New System.Drawing.Size(120, 20)
        Me.tbx_Name.TabIndex = 1
        Me.tbx_Name.Text = ""
        '
        'lbl_Name
        '
        Me.lbl_Name.Location = New System.Drawing.Point(8, 16)
        Me.lbl_Name.Name = "lbl_Name"
        Me.lbl_Name.Size = New System.Drawing.Size(112, 24)
        Me.lbl_Name.TabIndex = 1
        Me.lbl_Name.Text = "Customer Name"
        Me.lbl_Name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbx_Option
        '
        Me.cbx_Option.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_Option.Items.AddRange(New Object() {"Exactly...", "Start with...", "Contains...", "Ends with..."})
        Me.cbx_Option.Location = New System.Drawing.Point(120, 16)
        Me.cbx_Option.Name = "cbx_Option"
        Me.cbx_Option.Size = New System.Drawing.Size(96, 21)
        Me.cbx_Option.TabIndex = 0
        '
        'lbx_Result
        '
        Me.lbx_Result.Location = New System.Drawing.Point(8, 56)
        Me.lbx_Result.Name = "lbx_Result"
        Me.lbx_Result.Size = New System.Drawing.Size(152, 121)
        Me.lbx_Result.TabIndex = 3
        '
        'btn_Select
        '
        Me.btn_Select.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Select.Location = New System.Drawing.Point(176, 152)
        Me.btn_Select.Name = "btn_Select"
        Me.btn_Select.Size = New System.Drawing.Size(88, 24)
        Me.btn_Select.TabIndex = 4
        Me.btn_Select.Text = "Select"
        '
        'tbx_SelectedItemDetail
        '
        Me.tbx_SelectedItemDetail.BackColor = System.Drawing.SystemColors.Window
        Me.tbx_SelectedItemDetail.Location = New System.Drawing.Point(168, 56)
        Me.tbx_SelectedItemDetail.Multiline = True
        Me.tbx_SelectedItemDetail.Name = "tbx_SelectedItemDetail"
        Me.tbx_SelectedItemDetail.ReadOnly = True
        Me.tbx_SelectedItemDetail.Size = New System.Drawing.Size(240, 80)
        Me.tbx_SelectedItemDetail.TabIndex = 100
        Me.tbx_SelectedItemDetail.TabStop = False
        Me.tbx_SelectedItemDetail.Text = ""
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(320, 152)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(88, 24)
        Me.btn_Close.TabIndex = 5
        Me.btn_Close.Text = "Close"
        '
        'FrmEntityItemSearch
        '
        Me.AcceptButton = Me.btn_Select
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(418, 191)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.tbx_SelectedItemDetail)
        Me.Controls.Add(Me.btn_Select)
        Me.Controls.Add(Me.lbx_Result)
        Me.Controls.Add(Me.gbx_QuickBooks)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEntityItemSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search - SourceLink"
        Me.gbx_QuickBooks.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
