Partial Class FrmBatchPrintAll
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

    Friend WithEvents lbl_Msg As System.Windows.Forms.Label
    Friend WithEvents lbx_Records As System.Windows.Forms.ListBox
    Friend WithEvents lbl_NumberOfFiles As System.Windows.Forms.Label
    Friend WithEvents btn_Print As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_Msg = New System.Windows.Forms.Label
        Me.lbx_Records = New System.Windows.Forms.ListBox
        Me.lbl_NumberOfFiles = New System.Windows.Forms.Label
        Me.btn_Print = New System.Windows.Forms.Button
        Me.btn_Close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Msg
        '
        Me.lbl_Msg.Location = New System.Drawing.Point(8, 8)
        Me.lbl_Msg.Name = "lbl_Msg"
        Me.lbl_Msg.Size = New System.Drawing.Size(384, 16)
        Me.lbl_Msg.TabIndex = 0
        Me.lbl_Msg.Text = "Print all linked files of these records:"
        '
        'lbx_Records
        '
        Me.lbx_Records.HorizontalScrollbar = True
        Me.lbx_Records.Location = New System.Drawing.Point(8, 32)
        Me.lbx_Records.Name = "lbx_Records"
        Me.lbx_Records.Size = New System.Drawing.Size(384, 173)
        Me.lbx_Records.TabIndex = 1
        '
        'lbl_NumberOfFiles
        '
        Me.lbl_NumberOfFiles.Location = New System.Drawing.Point(8, 216)
        Me.lbl_NumberOfFiles.Name = "lbl_NumberOfFiles"
        Me.lbl_NumberOfFiles.Size = New System.Drawing.Size(200, 24)
        Me.lbl_NumberOfFiles.TabIndex = 2
        Me.lbl_NumberOfFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Print
        '
        Me.btn_Print.Location = New System.Drawing.Point(232, 216)
        Me.btn_Print.Name = "btn_Print"
        Me.btn_Print.Size = New System.Drawing.Size(72, 24)
        Me.btn_Print.TabIndex = 3
        Me.btn_Print.Text = "Print All"
        '
        'btn_Close
        '
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(320, 216)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(72, 24)
        Me.btn_Close.TabIndex = 4
        Me.btn_Close.Text = "Close"
        '
        'FrmBatchPrintAll
        '
        Me.AcceptButton = Me.btn_Print
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(400, 249)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.btn_Print)
        Me.Controls.Add(Me.lbl_NumberOfFiles)
        Me.Controls.Add(Me.lbx_Records)
        Me.Controls.Add(Me.lbl_Msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBatchPrintAll"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print All - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
