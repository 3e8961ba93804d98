Partial Class FrmPrintProgressDiaglog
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

    Friend WithEvents lbl_FilesLeft As System.Windows.Forms.Label
    Friend WithEvents btn_Abort As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_FilesLeft = New System.Windows.Forms.Label
        Me.btn_Abort = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_FilesLeft
        '
        Me.lbl_FilesLeft.Location = New System.Drawing.Point(16, 16)
        Me.lbl_FilesLeft.Name = "lbl_FilesLeft"
        Me.lbl_FilesLeft.Size = New System.Drawing.Size(264, 24)
        Me.lbl_FilesLeft.TabIndex = 0
        Me.lbl_FilesLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Abort
        '
        Me.btn_Abort.Location = New System.Drawing.Point(112, 48)
        Me.btn_Abort.Name = "btn_Abort"
        Me.btn_Abort.TabIndex = 1
        Me.btn_Abort.Text = "Abort"
        '
        'FrmPrintProgressDiaglog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 85)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Abort)
        Me.Controls.Add(Me.lbl_FilesLeft)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmPrintProgressDiaglog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Printing - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
