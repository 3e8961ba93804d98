Partial Class FrmNotice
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

    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label = New System.Windows.Forms.Label
        Me.btn_OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label
        '
        Me.Label.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label.Location = New System.Drawing.Point(16, 16)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(352, 72)
        Me.Label.TabIndex = 0
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_OK.Location = New System.Drawing.Point(152, 96)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.TabIndex = 1
        Me.btn_OK.Text = "OK"
        '
        'FrmNotice
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_OK
        Me.ClientSize = New System.Drawing.Size(384, 129)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.Label)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNotice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Warning"
        Me.ResumeLayout(False)

    End Sub

End Class
