Partial Class FrmListViewSelection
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
    Friend WithEvents lvw_Links As System.Windows.Forms.ListView
    Friend WithEvents col_Link As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_From As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_Yes As System.Windows.Forms.Button
    Friend WithEvents btn_No As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_Msg = New System.Windows.Forms.Label
        Me.lvw_Links = New System.Windows.Forms.ListView
        Me.col_Link = New System.Windows.Forms.ColumnHeader
        Me.col_From = New System.Windows.Forms.ColumnHeader
        Me.btn_Yes = New System.Windows.Forms.Button
        Me.btn_No = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Msg
        '
        Me.lbl_Msg.Location = New System.Drawing.Point(16, 8)
        Me.lbl_Msg.Name = "lbl_Msg"
        Me.lbl_Msg.Size = New System.Drawing.Size(456, 32)
        Me.lbl_Msg.TabIndex = 0
        '
        'lvw_Links
        '
        Me.lvw_Links.CheckBoxes = True
        Me.lvw_Links.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_Link, Me.col_From})
        Me.lvw_Links.FullRowSelect = True
        Me.lvw_Links.Location = New System.Drawing.Point(16, 48)
        Me.lvw_Links.Name = "lvw_Links"
        Me.lvw_Links.Size = New System.Drawing.Size(456, 240)
        Me.lvw_Links.TabIndex = 1
        Me.lvw_Links.View = System.Windows.Forms.View.Details
        '
        'col_Link
        '
        Me.col_Link.Text = "Linked File / Folder"
        Me.col_Link.Width = 330
        '
        'col_From
        '
        Me.col_From.Text = "From"
        Me.col_From.Width = 100
        '
        'btn_Yes
        '
        Me.btn_Yes.Location = New System.Drawing.Point(160, 300)
        Me.btn_Yes.Name = "btn_Yes"
        Me.btn_Yes.TabIndex = 2
        Me.btn_Yes.Text = "OK"
        '
        'btn_No
        '
        Me.btn_No.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btn_No.Location = New System.Drawing.Point(256, 300)
        Me.btn_No.Name = "btn_No"
        Me.btn_No.TabIndex = 3
        Me.btn_No.Text = "Cancel"
        '
        'FrmListViewSelection
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_No
        Me.ClientSize = New System.Drawing.Size(488, 337)
        Me.Controls.Add(Me.btn_No)
        Me.Controls.Add(Me.btn_Yes)
        Me.Controls.Add(Me.lvw_Links)
        Me.Controls.Add(Me.lbl_Msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmListViewSelection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Links - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
