Partial Class FrmNewTurboFolder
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

    Friend WithEvents lbl_RootOfTurboFolder As System.Windows.Forms.Label
    Friend WithEvents tbx_RootOfTurboFolder As System.Windows.Forms.TextBox
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog_RootOfTurboFolder As System.Windows.Forms.FolderBrowserDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_RootOfTurboFolder = New System.Windows.Forms.Label
        Me.tbx_RootOfTurboFolder = New System.Windows.Forms.TextBox
        Me.btn_Browse = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.FolderBrowserDialog_RootOfTurboFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'lbl_RootOfTurboFolder
        '
        Me.lbl_RootOfTurboFolder.Location = New System.Drawing.Point(16, 16)
        Me.lbl_RootOfTurboFolder.Name = "lbl_RootOfTurboFolder"
        Me.lbl_RootOfTurboFolder.Size = New System.Drawing.Size(360, 16)
        Me.lbl_RootOfTurboFolder.TabIndex = 0
        Me.lbl_RootOfTurboFolder.Text = "Root of the new TurboFolder:"
        '
        'tbx_RootOfTurboFolder
        '
        Me.tbx_RootOfTurboFolder.Location = New System.Drawing.Point(16, 40)
        Me.tbx_RootOfTurboFolder.Name = "tbx_RootOfTurboFolder"
        Me.tbx_RootOfTurboFolder.Size = New System.Drawing.Size(280, 20)
        Me.tbx_RootOfTurboFolder.TabIndex = 1
        '
        'btn_Browse
        '
        Me.btn_Browse.Location = New System.Drawing.Point(304, 38)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.TabIndex = 2
        Me.btn_Browse.Text = "Browse..."
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(120, 80)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.TabIndex = 3
        Me.btn_OK.Text = "OK"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(216, 80)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.TabIndex = 4
        Me.btn_Cancel.Text = "Cancel"
        '
        'FrmNewTurboFolder
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(392, 117)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Browse)
        Me.Controls.Add(Me.tbx_RootOfTurboFolder)
        Me.Controls.Add(Me.lbl_RootOfTurboFolder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNewTurboFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New TurboFolder - SourceLink"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
