Partial Class FrmInvalidTFStructure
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

    Friend WithEvents lbl_Msg1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Path As System.Windows.Forms.Label
    Friend WithEvents lbl_Msg2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Msg3 As System.Windows.Forms.Label
    Friend WithEvents btn_Yes As System.Windows.Forms.Button
    Friend WithEvents btn_No As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_Msg1 = New System.Windows.Forms.Label
        Me.lbl_Path = New System.Windows.Forms.Label
        Me.lbl_Msg2 = New System.Windows.Forms.Label
        Me.lbl_Msg3 = New System.Windows.Forms.Label
        Me.btn_Yes = New System.Windows.Forms.Button
        Me.btn_No = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Msg1
        '
        Me.lbl_Msg1.Location = New System.Drawing.Point(16, 16)
        Me.lbl_Msg1.Name = "lbl_Msg1"
        Me.lbl_Msg1.Size = New System.Drawing.Size(376, 32)
        Me.lbl_Msg1.TabIndex = 0
        '
        'lbl_Path
        '
        Me.lbl_Path.Location = New System.Drawing.Point(16, 56)
        Me.lbl_Path.Name = "lbl_Path"
        Me.lbl_Path.Size = New System.Drawing.Size(376, 32)
        Me.lbl_Path.TabIndex = 1
        '
        'lbl_Msg2
        '
        Me.lbl_Msg2.Location = New System.Drawing.Point(16, 96)
        Me.lbl_Msg2.Name = "lbl_Msg2"
        Me.lbl_Msg2.Size = New System.Drawing.Size(376, 32)
        Me.lbl_Msg2.TabIndex = 2
        '
        'lbl_Msg3
        '
        Me.lbl_Msg3.Location = New System.Drawing.Point(16, 136)
        Me.lbl_Msg3.Name = "lbl_Msg3"
        Me.lbl_Msg3.Size = New System.Drawing.Size(376, 24)
        Me.lbl_Msg3.TabIndex = 3
        '
        'btn_Yes
        '
        Me.btn_Yes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btn_Yes.Location = New System.Drawing.Point(120, 168)
        Me.btn_Yes.Name = "btn_Yes"
        Me.btn_Yes.TabIndex = 4
        Me.btn_Yes.Text = "Yes"
        '
        'btn_No
        '
        Me.btn_No.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btn_No.Location = New System.Drawing.Point(216, 168)
        Me.btn_No.Name = "btn_No"
        Me.btn_No.TabIndex = 5
        Me.btn_No.Text = "No"
        '
        'FrmInvalidTFStructure
        '
        Me.AcceptButton = Me.btn_Yes
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_No
        Me.ClientSize = New System.Drawing.Size(408, 205)
        Me.Controls.Add(Me.btn_No)
        Me.Controls.Add(Me.btn_Yes)
        Me.Controls.Add(Me.lbl_Msg3)
        Me.Controls.Add(Me.lbl_Msg2)
        Me.Controls.Add(Me.lbl_Path)
        Me.Controls.Add(Me.lbl_Msg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInvalidTFStructure"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invalid TurboFolder - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
