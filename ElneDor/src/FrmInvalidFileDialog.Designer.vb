Partial Class FrmInvalidFileDialog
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
    Friend WithEvents lbx_InvalidFiles As System.Windows.Forms.ListBox
    Friend WithEvents btn_Continue As System.Windows.Forms.Button
    Friend WithEvents btn_Abort As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_Msg = New System.Windows.Forms.Label
        Me.lbx_InvalidFiles = New System.Windows.Forms.ListBox
        Me.btn_Continue = New System.Windows.Forms.Button
        Me.btn_Abort = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Msg
        '
        Me.lbl_Msg.Location = New System.Drawing.Point(16, 8)
        Me.lbl_Msg.Name = "lbl_Msg"
        Me.lbl_Msg.Size = New System.Drawing.Size(392, 32)
        Me.lbl_Msg.TabIndex = 0
        Me.lbl_Msg.Text = "The following files cannot be printed: their type is not supported or they no longer exist." & _
        " Print the other files?"
        '
        'lbx_InvalidFiles
        '
        Me.lbx_InvalidFiles.HorizontalScrollbar = True
        Me.lbx_InvalidFiles.Location = New System.Drawing.Point(16, 48)
        Me.lbx_InvalidFiles.Name = "lbx_InvalidFiles"
        Me.lbx_InvalidFiles.Size = New System.Drawing.Size(392, 121)
        Me.lbx_InvalidFiles.TabIndex = 1
        '
        'btn_Continue
        '
        Me.btn_Continue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Continue.Location = New System.Drawing.Point(128, 184)
        Me.btn_Continue.Name = "btn_Continue"
        Me.btn_Continue.TabIndex = 2
        Me.btn_Continue.Text = "Continue"
        '
        'btn_Abort
        '
        Me.btn_Abort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btn_Abort.Location = New System.Drawing.Point(224, 184)
        Me.btn_Abort.Name = "btn_Abort"
        Me.btn_Abort.TabIndex = 3
        Me.btn_Abort.Text = "Abort"
        '
        'FrmInvalidFileDialog
        '
        Me.AcceptButton = Me.btn_Continue
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Abort
        Me.ClientSize = New System.Drawing.Size(424, 221)
        Me.Controls.Add(Me.btn_Abort)
        Me.Controls.Add(Me.btn_Continue)
        Me.Controls.Add(Me.lbx_InvalidFiles)
        Me.Controls.Add(Me.lbl_Msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInvalidFileDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
