Partial Class FrmScannerSelection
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

    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents lbl_Select As System.Windows.Forms.Label
    Friend WithEvents lbx_ScannerList As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmScannerSelection))
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.lbl_Select = New System.Windows.Forms.Label
        Me.lbx_ScannerList = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(128, 112)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(64, 24)
        Me.btn_Cancel.TabIndex = 1
        Me.btn_Cancel.Text = "Cancel"
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(16, 112)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(64, 24)
        Me.btn_OK.TabIndex = 2
        Me.btn_OK.Text = "OK"
        '
        'lbl_Select
        '
        Me.lbl_Select.Location = New System.Drawing.Point(8, 8)
        Me.lbl_Select.Name = "lbl_Select"
        Me.lbl_Select.Size = New System.Drawing.Size(192, 16)
        Me.lbl_Select.TabIndex = 3
        Me.lbl_Select.Text = "Select a scanner:"
        '
        'lbx_ScannerList
        '
        Me.lbx_ScannerList.Location = New System.Drawing.Point(8, 24)
        Me.lbx_ScannerList.Name = "lbx_ScannerList"
        Me.lbx_ScannerList.Size = New System.Drawing.Size(192, 82)
        Me.lbx_ScannerList.TabIndex = 4
        '
        'FrmScannerSelection
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(208, 143)
        Me.Controls.Add(Me.lbx_ScannerList)
        Me.Controls.Add(Me.lbl_Select)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmScannerSelection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
